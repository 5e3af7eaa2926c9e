' Stand-in for the Office type library (Microsoft.Office.Core): the host's command bars, their
' controls and the Click of a button. The stand-in host (Host.vb) shows "Menu Bar" as its menu.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlButton = 1
        msoControlPopup = 10
    End Enum

    Public Class CommandBars
        Private ReadOnly Bars As New List(Of CommandBar)

        Public Sub New(ByVal ParamArray Names() As String)
            For Each Name As String In Names
                Bars.Add(New CommandBar With {.Name = Name})
            Next
        End Sub

        ' Like Office, an unknown name is an error.
        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBar
            Get
                Return Bars.First(Function(Bar) Bar.Name = CStr(Index))
            End Get
        End Property
    End Class

    Public Class CommandBar
        Public Property Name As String
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    Public Class CommandBarControls
        Implements IEnumerable

        Private ReadOnly List As New List(Of CommandBarControl)

        ' Temporary only keeps a control out of Office's saved layout, which the stand-in has not.
        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarControl
            Dim Control As CommandBarControl
            If Type IsNot Nothing AndAlso CType(Type, MsoControlType) = MsoControlType.msoControlPopup Then
                Control = New CommandBarPopup
            Else
                Control = New CommandBarButton
            End If
            List.Add(Control)
            Return Control
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class CommandBarControl
        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        ' What a user's click on the button does in the host.
        Public Sub Execute()
            Dim CancelDefault As Boolean = False
            RaiseEvent Click(Me, CancelDefault)
        End Sub
    End Class

End Namespace

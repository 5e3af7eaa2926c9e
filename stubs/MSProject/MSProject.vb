' Stand-in for the Microsoft Project type library (Microsoft.Office.Interop.MSProject): the
' application, its active project, and the project's tasks and resources, held in memory.
Namespace Microsoft.Office.Interop.MSProject

    Public Class Application
        Public ReadOnly Property ActiveProject As New Project
        Public ReadOnly Property CommandBars As New Microsoft.Office.Core.CommandBars("Menu Bar")
    End Class

    Public Class Project
        Public ReadOnly Property Tasks As New Items(Of Task)
        Public ReadOnly Property Resources As New Items(Of Resource)
    End Class

    ' The tasks or the resources of a project.
    Public Class Items(Of T As {Item, New})
        Implements IEnumerable

        Private ReadOnly List As New List(Of T)

        Public Function Add(ByVal Name As String) As T
            Dim NewItem As New T With {.Name = Name}
            NewItem.Owner = List
            List.Add(NewItem)
            Return NewItem
        End Function

        ' Walks a copy, so that a Delete inside a For Each does not break the loop, as in Project.
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

    Public MustInherit Class Item
        Friend Owner As IList
        Public Property Name As String

        Public Sub Delete()
            Owner.Remove(Me)
        End Sub
    End Class

    Public Class Resource
        Inherits Item
    End Class

    Public Class Task
        Inherits Item
        Public Property Start As Date = Date.Today
        Public Property Finish As Date = Date.Today
        Public Property PercentComplete As Integer
        Public Property Priority As Integer = 500
        Public Property Notes As String = ""
        Public Property ResourceNames As String = ""
        Public Property Number1 As Double
        Public Property Number2 As Double
        Public Property Text10 As String = ""
        Public Property Date1 As Date

        ' In minutes, as Project gives it, at 480 working minutes a day.
        Public ReadOnly Property Duration As Integer
            Get
                Return CInt((Finish - Start).TotalDays * 480)
            End Get
        End Property
    End Class

End Namespace

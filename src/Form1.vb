''' <summary>
''' Answers the Movies component's ParentFormLoading event by calling its FillAll method.
''' </summary>
Public Class Form1

    Private Sub Movies_ParentFormLoading() Handles Movies.ParentFormLoading

        Movies.FillAll()

    End Sub

End Class

''' <summary>
''' Exit: it asks, then removes the recipes left with an empty title. Run last: Exit ends the
''' program's message loops.
''' </summary>
Public Module ExitTests

    Public Sub ExitAsksThenRemovesEmptyRecipes()
        Dim ids() As Integer = BookWithSections("Soups")
        AddRecipe(ids(0), "BEAN SOUP", 1)
        AddRecipe(ids(0), "", 2)
        StartProgram()
        Dim start As frmStart = Shown(Of frmStart)()
        Dialogs(Answer("No"))
        Click(start, "EXIT")
        Same("BEAN SOUP|", Titles(ids(0)), "No keeps everything")
        Dialogs(Answer("Yes"))
        Click(start, "EXIT")
        Same("BEAN SOUP", Titles(ids(0)), "the recipes left")
        Same("Are you sure that you want to exit application?", Messages(1), "the question")
        Check(OpenForms().Count = 0, "the program closed")
    End Sub

End Module

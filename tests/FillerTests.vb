''' <summary>
''' Text fillers (frmFiller), reached through the "Text Filler" section of Edit Recipes.
''' </summary>
Public Module FillerTests

    ''' <summary>
    ''' FillerSection switches fillers on directly in the database before opening the screen, and
    ''' the button caption confirms that the filler section is selected first.
    ''' </summary>
    Public Function FillerSection() As frmRecipe
        BookWithSections("Soups")
        Exec("UPDATE OPPINQ SET TextFiller='Y'")
        Dim recipe As frmRecipe = EditRecipes()
        Same("&Add A Filler To: Text Filler", recipe.btnAddRecipe.Text, "the filler section is picked first")
        Return recipe
    End Function

    Public Sub AddStepThroughAndDeleteFillers()
        Dim recipe As frmRecipe = FillerSection()
        Dialogs(Sub(f)
                    Dim filler As frmFiller = CType(f, frmFiller)
                    ' Going back from the only, blank filler stays on #1 and does not fail.
                    Click(filler, "Prev Filler")
                    Same("Text Filler #1", filler.lblCount.Text, "back from the only, blank filler")
                    filler.txtTitle.Text = "Grace"
                    filler.txtContent.Text = "Bless this food."
                    filler.txtAuthor.Text = "Ann Lee"
                    ' Next keeps Grace and starts a blank #2; the later Prev shows that Grace was
                    ' kept.
                    Click(filler, "Next Filler")
                    Same("Text Filler #2", filler.lblCount.Text, "Next Filler starts a new one")
                    filler.txtTitle.Text = "Kitchen Rule"
                    filler.txtContent.Text = "Clean as you go."
                    Click(filler, "Prev Filler")
                    Same("Grace", filler.txtTitle.Text, "Prev Filler")
                    ' Deleting Grace shows the filler after it, Kitchen Rule.
                    Click(filler, "Delete This Filler")
                    Same("Kitchen Rule", filler.txtTitle.Text, "the filler after the deleted one")
                    Click(filler, "EXIT")
                End Sub)
        Click(recipe.btnAddRecipe)
        ' Exactly one row remains, so Grace's row is gone from the table.
        Same("Kitchen Rule|Clean as you go.", Query("SELECT Title||'|'||Filler FROM TextFiller"), "the fillers kept")
        Same("1 - Kitchen Rule", String.Join("|", ListText(recipe.listRecipe)), "the list")
    End Sub

    Public Sub FillerWithoutContentIsRefused()
        Dim recipe As frmRecipe = FillerSection()
        ' The BookID of 1 relies on the book made by FillerSection being the first row in the
        ' fresh database.
        Exec("INSERT INTO TextFiller(BookID,Title,Filler,Author) VALUES(1,'Grace','Bless this food.','')")
        ' Moving away from the filler section and back reloads its list, so the inserted row
        ' appears.
        recipe.listSection.SelectedIndex = 1
        recipe.listSection.SelectedIndex = 0
        recipe.listRecipe.SelectedIndex = 0
        Dialogs(Sub(f)
                    Dim filler As frmFiller = CType(f, frmFiller)
                    Same("Grace", filler.txtTitle.Text, "double-click opens the filler")
                    filler.txtContent.Text = ""
                    ' OK answers the "Missing Content" message, and the filler stays open so
                    ' content can be typed before EXIT.
                    Dialogs(Answer("OK"))
                    Click(filler, "Next Filler")
                    filler.txtContent.Text = "Amen."
                    Click(filler, "EXIT")
                End Sub)
        ' DoubleClick is raised through the control's OnDoubleClick method, as a user's
        ' double-click would.
        Happen(recipe.listRecipe, "DoubleClick")
        Same("Missing Content", Messages(0), "a filler needs content")
        Same("Amen.", Query("SELECT Filler FROM TextFiller"), "the filler saved")
    End Sub

    Public Sub RecipesMoveToSectionsPastTheFiller()
        ' With fillers on, index 0 is Text Filler, so index 1 selects section A.
        Dim ids() As Integer = BookWithSections("Soups", "Stews")
        Exec("UPDATE OPPINQ SET TextFiller='Y'")
        AddRecipe(ids(0), "SOUP 1", 1)
        AddRecipe(ids(0), "SOUP 2", 2)
        Dim recipe As frmRecipe = EditRecipes()
        recipe.listSection.SelectedIndex = 1
        Dialogs(Answer("OK"))
        ' Setting the text alone is refused at once: two sections allow only A and B.
        recipe.txtToSection.Text = "C"
        Same("Invalid section letter.", Messages(0), "a letter past the last section")
        recipe.txtMoveRecipe.Text = "1"
        ' Recipe 1 is SOUP 1, and Enter moves it to section B.
        Enter(recipe.txtToSection, "B")
        Same("SOUP 1", Titles(ids(1)), "moved to B")
    End Sub

End Module

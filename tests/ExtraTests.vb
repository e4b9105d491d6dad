''' <summary>
''' The recipe screen's helpers: Symbol, Special Char, Abbreviations, Publisher's Choice Recipe,
''' Preview and Spell Checking.
''' </summary>
Public Module ExtraTests

    Public Function NewRecipe() As frmRecipe
        ' NewRecipe builds a book with one Soups section, opens Edit Recipes and clicks Add
        ' Recipe, so each test starts on a blank recipe.
        BookWithSections("Soups")
        Dim recipe As frmRecipe = EditRecipes()
        Click(recipe.btnAddRecipe)
        Return recipe
    End Function

    Public Sub SymbolShowsAndIsSaved()
        Dim recipe As frmRecipe = NewRecipe()
        recipe.txtTitle.Text = "STEW"
        ' The symbol dialog is answered by the button named "2", and that same text is what gets
        ' stored as the recipe's symbol.
        Dialogs(Answer("2"))
        Click(recipe, "Symbol")
        Check(recipe.pbSymbol.Image IsNot Nothing, "the symbol shows")
        ' EXIT saves the recipe. Entering 1 in the edit box then reloads recipe 1, whose stored
        ' symbol must draw the picture again.
        Click(recipe, "EXIT")
        Same("2", Query("SELECT Symbol FROM CusRecipes"), "the symbol saved")
        Enter(recipe.txtEditRecipe, "1")
        Check(recipe.pbSymbol.Image IsNot Nothing, "the symbol shows again")
        Dialogs(Answer("No Symbol"))
        Click(recipe, "Symbol")
        Check(recipe.pbSymbol.Image Is Nothing, "no symbol")
    End Sub

    Public Sub SpecialCharacterAtTheCaret()
        Dim recipe As frmRecipe = NewRecipe()
        recipe.txtIngredients.Text = "1 c. sugar"
        recipe.txtIngredients.Focus()
        ' The caret sits after "1". Focus must be in the ingredients first so that leaving them
        ' records this position.
        recipe.txtIngredients.SelectionStart = 1
        ' Going to the button leaves the ingredients, which the screen notes.
        recipe.Button11.Focus()
        ' DoEvents lets the focus-change events run before Special Char is clicked.
        Application.DoEvents()
        ' The pick is inserted at the recorded caret position 1, between "1" and " c. sugar".
        ' Closing without a pick leaves the text unchanged.
        Dialogs(Answer(Chr(189)))
        Click(recipe, "Special Char")
        Same("1" & Chr(189) & " c. sugar", recipe.txtIngredients.Text, "the ingredients")
        Dialogs(Answer("Close"))
        Click(recipe, "Special Char")
        Same("1" & Chr(189) & " c. sugar", recipe.txtIngredients.Text, "closed without a pick")
    End Sub

    Public Sub AbbreviationsAreListed()
        Dim recipe As frmRecipe = NewRecipe()
        Dim listed As String = ""
        Dialogs(Sub(f)
                    ' The list is read inside the handler, while the dialog is still open, and
                    ' only two known entries are checked.
                    listed = String.Join("|", ListText(CType(f, frmAbbrev).lstAbbrev))
                    Click(f, "Close")
                End Sub)
        Click(recipe, "Abbreviations")
        Check(listed.Contains("tsp. - teaspoon") AndAlso listed.Contains("Tbsp. - tablespoon"), "the abbreviations: " & listed)
    End Sub

    Public Function PickPublishersRecipe(ByVal recipe As frmRecipe, ByVal index As Integer) As frmRecipe
        Dialogs(Sub(f)
                    ' Index 0 is a single-part recipe and index 1 a recipe in parts, as the two
                    ' tests below rely on.
                    CType(f, frmRecpad).lstRecipe.SelectedIndex = index
                    Click(f, "Select")
                End Sub)
        Click(recipe, "Publisher's Choice Recipe")
        Return recipe
    End Function

    Public Sub PublishersChoiceRecipe()
        Dim recipe As frmRecipe = PickPublishersRecipe(NewRecipe(), 0)
        Same("HONEY OATMEAL BREAD", recipe.txtTitle.Text, "the title")
        Same("Makes 2 loaves", recipe.txtSubtitle.Text, "the subtitle")
        Check(recipe.txtIngredients.Text.StartsWith("1 c. rolled oats" & vbCrLf & "1/2 c. honey"), "the ingredients: " & recipe.txtIngredients.Text)
        Check(recipe.txtMethod.Text.Contains("pour the boiling water over them"), "the method joins its lines: " & recipe.txtMethod.Text)
        ' The file name is relative to the working folder, which the harness makes new for each
        ' test, so its absence shows the screen deleted it after reading.
        Check(Not File.Exists("recpadtemp.txt"), "the file is used up")
        Same("HONEY OATMEAL BREAD", Query("SELECT Title FROM CusRecipes"), "the recipe saved")
    End Sub

    Public Sub PublishersChoiceRecipeInParts()
        Dim recipe As frmRecipe = PickPublishersRecipe(NewRecipe(), 1)
        Same("STRAWBERRY SHORTCAKE", recipe.txtTitle.Text, "the title")
        Check(recipe.ckMultiPart.Checked, "a recipe in parts")
        Same("Y", Query("SELECT MultiPart FROM CusRecipes"), "saved in parts")
        Same("Shortcake|Topping", Query("SELECT Subheading FROM CusRecipeTemp ORDER BY id"), "its parts")
        Check(Query("SELECT Ingredients FROM CusRecipeTemp WHERE Subheading='Topping'").StartsWith("1 qt. strawberries"), "the topping's ingredients")
    End Sub

    Public Sub PreviewDrawsTheRecipe()
        Dim recipe As frmRecipe = NewRecipe()
        recipe.txtTitle.Text = "BEAN SOUP"
        recipe.txtSubtitle.Text = "Serves 6"
        recipe.txtIngredients.Text = "1 lb. beans" & vbCrLf & "1 onion" & vbCrLf & "2 qt. water"
        recipe.txtMethod.Text = "Soak the beans overnight, then simmer them with the onion."
        recipe.txtSubmitter.Text = "Ann Lee"
        Dim shown As Size
        Dialogs(Sub(f)
                    ' The image size is captured inside the handler, before Close disposes the
                    ' preview.
                    shown = CType(f, frmPreview).pbPage.Image.Size
                    Click(f, "Close")
                End Sub)
        Click(recipe, "Preview")
        Same(New Size(550, 850), shown, "the page shown")
        ' A recipe in parts, one of them stored with no subheading.
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Subheading,Ingredients) VALUES((SELECT id FROM CusRecipes),'Soup','1 lb. beans')")
        ' The second part gets no Subheading, and both parts attach to the only recipe through the
        ' subquery.
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Ingredients) VALUES((SELECT id FROM CusRecipes),'1 ham bone')")
        ' This click turns the recipe into a recipe in parts, so the next preview draws from the
        ' parts.
        Click(recipe.ckMultiPart)
        Dialogs(Answer("Close"))
        Click(recipe, "Preview")
        ' The check samples every second pixel of the top 401 rows and all 550 columns, 201 × 275
        ' = 55,275 points. A red value under 128 counts as ink, and more than 200 inked samples
        ' pass.
        Using page As New Bitmap(Path.Combine(Application.StartupPath, "output.png"))
            Dim inked As Integer = 0
            For y As Integer = 0 To 400 Step 2
                For x As Integer = 0 To 549 Step 2
                    If page.GetPixel(x, y).R < 128 Then inked += 1
                Next
            Next
            Check(inked > 200, "the recipe is drawn: " & inked)
        End Using
    End Sub

    Public Sub SpellingIsCheckedAndCorrected()
        Dim recipe As frmRecipe = NewRecipe()
        recipe.txtTitle.Text = "TOMATO SOUP"
        recipe.txtIngredients.Text = "2 c. tomatoe sauce"
        Dim offered As String = ""
        Dialogs(Sub(f)
                    ' The spelling dialog's type is not referenced. The loop keeps the last
                    ' ListBox among the dialog's direct controls.
                    Dim box As ListBox = Nothing
                    For Each c As Control In f.Controls
                        If TypeOf c Is ListBox Then box = CType(c, ListBox)
                    Next
                    offered = String.Join("|", ListText(box))
                    ' Selecting the suggestion and clicking Change replaces the flagged word in
                    ' place and keeps the rest of the line.
                    box.SelectedItem = "tomato"
                    Click(f, "Change")
                End Sub)
        Click(recipe, "Spell Checking")
        Check(offered.Contains("tomato"), "a suggestion: " & offered)
        Same("2 c. tomato sauce", recipe.txtIngredients.Text, "the word changed")
    End Sub

    Public Sub WordAddedIsNotFlaggedAgain()
        ' The user dictionary lives in StartupPath, which is not reset between tests. Deleting it
        ' first means the later read holds only this test's word.
        File.Delete(Path.Combine(Application.StartupPath, "userdic.tlx"))
        Dim recipe As frmRecipe = FillerSection()
        Dialogs(Sub(f)
                    Dim filler As frmFiller = CType(f, frmFiller)
                    filler.txtContent.Text = "Grandma's kolache"
                    ' Add answers the first check's prompt. The second check must raise no prompt,
                    ' because an unqueued dialog would fail the test.
                    Dialogs(Answer("Add"))
                    Click(filler, "Spell Checking")
                    Click(filler, "Spell Checking")
                    Click(filler, "EXIT")
                End Sub)
        ' In the filler section, the Add button opens frmFiller, which the queued handler drives.
        Click(recipe.btnAddRecipe)
        ' Trim drops any line break around the single added word.
        Same("kolache", File.ReadAllText(Path.Combine(Application.StartupPath, "userdic.tlx")).Trim(), "the user dictionary")
    End Sub

End Module

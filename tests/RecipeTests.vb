''' <summary>
''' Edit Recipes (frmRecipe): sections, adding, editing, paging, parts, deleting and moving.
''' </summary>
Public Module RecipeTests

    ''' <summary>
    ''' A book "100" with custom sections A, B, ... of these titles; returns the sections' ids.
    ''' </summary>
    Public Function BookWithSections(ByVal ParamArray titles() As String) As Integer()
        ' The value Exec returns for each insert is kept as that section's id, which callers later
        ' pass as CusRecipes.Category and to Titles.
        Dim book As Integer = NewBook("100", "CCD")
        ' The upper bound is titles.Length - 1, so a call with no titles makes an empty array and
        ' the loop below never runs.
        Dim ids(titles.Length - 1) As Integer
        For i As Integer = 0 To titles.Length - 1
            ' Chr(65 + i) gives the section letters in order: i = 0 stores "A" and i = 1 stores
            ' "B", so ids(0) is section A, ids(1) is B, and so on.
            ids(i) = Exec("INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,?,?)", book, CStr(Chr(65 + i)), titles(i))
        Next
        Return ids
    End Function

    Public Function AddRecipe(ByVal section As Integer, ByVal title As String, ByVal sequency As Integer, Optional ByVal ingredients As String = "", Optional ByVal method As String = "") As Integer
        ' The title is stored exactly as given. Subtitle, Submitter, RecipeNotes and Symbol are
        ' empty and MultiPart is 'N', so the recipe has a single part. The sequency value fixes
        ' the recipe's place within its section, which Titles and the form's numbered list follow.
        Return Exec("INSERT INTO CusRecipes(Category,Title,Subtitle,Ingredients,Method,Submitter,RecipeNotes,Symbol,MultiPart,Sequency) VALUES(?,?,'',?,?,'','','','N',?)", section, title, ingredients, method, sequency)
    End Function

    ''' <summary>
    ''' Book "100" must already exist, from BookWithSections or NewBook, before this opens it from
    ''' the start screen.
    ''' </summary>
    Public Function EditRecipes() As frmRecipe
        StartProgram()
        Click(OpenBook("100"), "Edit Recipes")
        Return Shown(Of frmRecipe)()
    End Function

    ''' <summary>
    ''' Query joins the rows with "|", so two recipes with sequency 1 and 2 come back as
    ''' "FIRST|SECOND". The tests compare stored order through this.
    ''' </summary>
    Public Function Titles(ByVal section As Integer) As String
        Return Query("SELECT Title FROM CusRecipes WHERE Category=? ORDER BY Sequency", section)
    End Function

    Public Sub SectionsArePickedByMouseAndLetter()
        Dim ids() As Integer = BookWithSections("Soups", "Breads")
        AddRecipe(ids(1), "RYE BREAD", 1)
        Dim recipe As frmRecipe = EditRecipes()
        ' Section A is selected when the form opens, and it has no recipes here, so the list is
        ' empty.
        Same("", String.Join("|", ListText(recipe.listRecipe)), "the recipes of A")
        Press(recipe.listSection, Keys.B)
        Same("1 - RYE BREAD", String.Join("|", ListText(recipe.listRecipe)), "the recipes of B")
        Same("&Add A Recipe To: B - Breads", recipe.btnAddRecipe.Text, "adding goes to B")
        ' There is no section C, so the key is ignored and B, at index 1, stays selected.
        Press(recipe.listSection, Keys.C)
        Same(1, recipe.listSection.SelectedIndex, "a letter past the last section")
        ' Setting SelectedIndex directly stands for a mouse pick of the first section.
        recipe.listSection.SelectedIndex = 0
        Check(recipe.btnAddRecipe.Text.EndsWith("A - Soups"), "a click picks A")
    End Sub

    ''' <summary>
    ''' Each item's ToString is the "n - TITLE" text the list shows, for example "1 - RYE BREAD".
    ''' </summary>
    Public Function ListText(ByVal list As ListBox) As String()
        Dim items As New List(Of String)
        For Each item As Object In list.Items
            items.Add(item.ToString())
        Next
        Return items.ToArray()
    End Function

    Public Sub AddedRecipesAreSavedInOrder()
        Dim ids() As Integer = BookWithSections("Soups")
        Dim recipe As frmRecipe = EditRecipes()
        Click(recipe.btnAddRecipe)
        recipe.txtTitle.Text = "chicken soup"
        recipe.txtIngredients.Text = "1 chicken" & vbCrLf & "2 carrots"
        recipe.txtMethod.Text = "Simmer for an hour."
        ' PageDown in the method box stores this recipe and starts recipe 2 in the same section.
        Press(recipe.txtMethod, Keys.PageDown)
        Same("2", recipe.lblRecipeNum.Text, "PageDown goes on to a new recipe")
        recipe.txtTitle.Text = "BEAN SOUP"
        recipe.txtSubmitter.Text = "Ann Lee"
        ' EXIT stores the recipe still open, so both typed recipes reach the table.
        Click(recipe, "EXIT")
        Same("CHICKEN SOUP|BEAN SOUP", Titles(ids(0)), "the recipes saved in order")
        ' The line break inside the ingredients must survive the save.
        Same("1 chicken" & vbCrLf & "2 carrots", Query("SELECT Ingredients FROM CusRecipes WHERE Title='CHICKEN SOUP'"), "the ingredients")
        Same("1 - CHICKEN SOUP|2 - BEAN SOUP", String.Join("|", ListText(recipe.listRecipe)), "the list")
    End Sub

    Public Sub EditByDoubleClickAndNumberAndPage()
        Dim ids() As Integer = BookWithSections("Soups")
        For i As Integer = 1 To 3
            AddRecipe(ids(0), "SOUP " & i, i)
        Next
        Dim recipe As frmRecipe = EditRecipes()
        ' Index 1 is the second row, "2 - SOUP 2", since the rows follow sequency 1..3.
        recipe.listRecipe.SelectedIndex = 1
        Happen(recipe.listRecipe, "DoubleClick")
        Same("SOUP 2", recipe.txtTitle.Text, "double-click opens the recipe")
        recipe.txtSubtitle.Text = "Serves 4"
        Click(recipe, "Prev Recipe")
        Same("SOUP 1", recipe.txtTitle.Text, "Prev Recipe")
        ' The subtitle typed on SOUP 2 is only checked after moving away, which shows the edit is
        ' written when the recipe is left.
        Same("Serves 4", Query("SELECT Subtitle FROM CusRecipes WHERE Title='SOUP 2'"), "the edit saved on leaving")
        ' Two PageDowns from SOUP 1 step through SOUP 2 to SOUP 3.
        Press(recipe.txtTitle, Keys.PageDown)
        Press(recipe.txtTitle, Keys.PageDown)
        Same("SOUP 3", recipe.txtTitle.Text, "PageDown")
        Press(recipe.txtTitle, Keys.PageUp)
        Same("SOUP 2", recipe.txtTitle.Text, "PageUp")
        Click(recipe, "Next Recipe")
        Same("SOUP 3", recipe.txtTitle.Text, "Next Recipe")
        Click(recipe, "EXIT")
        ' Back on the list, a number entered in txtEditRecipe opens the recipe at that place.
        Enter(recipe.txtEditRecipe, "1")
        Same("SOUP 1", recipe.txtTitle.Text, "a recipe by number")
        Click(recipe, "EXIT")
        ' One OK answer is queued for the message box the bad number raises.
        Dialogs(Answer("OK"))
        Type(recipe.txtEditRecipe, "10")
        Press(recipe.txtEditRecipe, Keys.Enter)
        ' Only three recipes exist, so 10 is refused with this exact text.
        Same("10 is a invalid number!", Messages(0), "a number past the list")
        ' Panel1 holds the recipe list, which must still be showing after the refusal.
        Check(recipe.Panel1.Visible, "the list stays")
    End Sub

    Public Sub MultiPartRecipeKeepsItsParts()
        Dim ids() As Integer = BookWithSections("Desserts")
        Dim recipe As frmRecipe = EditRecipes()
        Click(recipe.btnAddRecipe)
        recipe.txtTitle.Text = "APPLE PIE"
        Click(recipe.ckMultiPart)
        Check(recipe.plMultipart.Visible, "the parts show")
        recipe.txtSubheading.Text = "Crust"
        recipe.txtIngredients.Text = "2 c. flour"
        recipe.txtMethod.Text = "Mix."
        ' Next Part stores the Crust part and opens part 2.
        Click(recipe, "Next Part")
        Same("2", recipe.lblMultiNum.Text, "the second part")
        recipe.txtSubheading.Text = "Filling"
        recipe.txtIngredients.Text = "6 apples"
        recipe.txtMethod.Text = "Slice."
        ' The third part is filled with the same subheading, ingredients and method as the second,
        ' so the next Next Part is refused.
        Click(recipe, "Next Part")
        recipe.txtSubheading.Text = "Filling"
        recipe.txtIngredients.Text = "6 apples"
        recipe.txtMethod.Text = "Slice."
        Dialogs(Answer("OK"))
        Click(recipe, "Next Part")
        Same("There is a duplicate part in this receipt.", Messages(0), "a part typed twice")
        ' The rejected duplicate is replaced in place with a new part, which Prev Part must then
        ' keep.
        recipe.txtSubheading.Text = "Topping"
        recipe.txtIngredients.Text = "1 c. cream"
        recipe.txtMethod.Text = "Whip."
        Click(recipe, "Prev Part")
        Same("Filling", recipe.txtSubheading.Text, "Prev Part")
        Click(recipe, "Next Part")
        Same("Topping", recipe.txtSubheading.Text, "the part kept by Prev Part")
        Click(recipe, "Prev Part")
        Click(recipe, "Prev Part")
        Same("Crust", recipe.txtSubheading.Text, "the first part")
        Click(recipe, "EXIT")
        Same("Y", Query("SELECT MultiPart FROM CusRecipes"), "the recipe is in parts")
        ' The three stored parts are read back in id order, which is the order they were typed.
        Same("Crust 2 c. flour|Filling 6 apples|Topping 1 c. cream", Query("SELECT Subheading||' '||Ingredients FROM CusRecipeTemp ORDER BY id"), "its parts")
        ' Leaving an earlier recipe stores whether it is in parts.
        AddRecipe(ids(0), "PEACH PIE", 2, "4 peaches")
        ' Section A is reselected so the list also holds the recipe just inserted behind the form.
        recipe.listSection.SelectedIndex = 0
        Enter(recipe.txtEditRecipe, "1")
        ' Unchecking the box on APPLE PIE, recipe 1, turns it back into a single-part recipe when
        ' it is left.
        Click(recipe.ckMultiPart)
        Click(recipe, "EXIT")
        ' The COUNT is over the whole CusRecipeTemp table, which here holds only APPLE PIE's
        ' parts, so "N|0" means its parts were removed.
        Same("N|0", Query("SELECT MultiPart||'|'||(SELECT COUNT(*) FROM CusRecipeTemp) FROM CusRecipes WHERE Title='APPLE PIE'"), "the recipe no longer in parts")
        Enter(recipe.txtEditRecipe, "1")
        ' Checking the box again marks the recipe multi-part, and exactly one part row is expected
        ' to exist afterwards.
        Click(recipe.ckMultiPart)
        Click(recipe, "EXIT")
        Same("Y|1", Query("SELECT MultiPart||'|'||(SELECT COUNT(*) FROM CusRecipeTemp) FROM CusRecipes WHERE Title='APPLE PIE'"), "the recipe in parts again")
    End Sub

    Public Sub DeleteAndMoveRecipes()
        Dim ids() As Integer = BookWithSections("Soups", "Stews")
        For i As Integer = 1 To 3
            AddRecipe(ids(0), "SOUP " & i, i)
        Next
        AddRecipe(ids(1), "STEW", 1)
        Dim recipe As frmRecipe = EditRecipes()
        ' Deleting number 2 removes SOUP 2 and leaves SOUP 1 and SOUP 3 in order.
        Enter(recipe.txtDelRecipe, "2")
        Same("SOUP 1|SOUP 3", Titles(ids(0)), "after deleting 2")
        ' Recipe 2 is now SOUP 3; entering 1 in txtBeforeRecipe puts it ahead of SOUP 1.
        Enter(recipe.txtMoveRecipe, "2")
        Enter(recipe.txtBeforeRecipe, "1")
        Same("SOUP 3|SOUP 1", Titles(ids(0)), "after moving 2 before 1")
        Same("1 - SOUP 3|2 - SOUP 1", String.Join("|", ListText(recipe.listRecipe)), "the list")
        ' The number is only typed here; the move runs when the section letter is entered below.
        recipe.txtMoveRecipe.Text = "2"
        Enter(recipe.txtToSection, "B")
        Same("SOUP 3", Titles(ids(0)), "the section moved from")
        ' Recipe 2 of A, SOUP 1, joins section B after STEW, the recipe already there.
        Same("STEW|SOUP 1", Titles(ids(1)), "the section moved to")
        ' Three OK answers are queued, one per message box. The expected order is the out-of-range
        ' number, then the bad section letter, then an error for 1.5.
        Dialogs(Answer("OK"), Answer("OK"), Answer("OK"))
        ' Section A now holds one recipe, so 5 is out of range.
        Enter(recipe.txtDelRecipe, "5")
        recipe.txtToSection.Text = "C"
        Enter(recipe.txtDelRecipe, "1.5")
        Same("5 is a invalid number!|Invalid section letter.", String.Join("|", Messages.GetRange(0, 2).ToArray()), "the checks")
        Check(Messages(2).StartsWith("An error occurred."), "a number that is no whole number: " & Messages(2))
        ' None of the refused entries removed anything from section A.
        Same("SOUP 3", Titles(ids(0)), "nothing deleted")
    End Sub

    Public Sub ExitRemovesAnEmptyRecipeAndWantsATitle()
        Dim ids() As Integer = BookWithSections("Soups")
        Dim recipe As frmRecipe = EditRecipes()
        Click(recipe.btnAddRecipe)
        ' Clicking Add writes an empty row straight away, before anything is typed.
        Same("1", Query("SELECT COUNT(*) FROM CusRecipes"), "a new recipe is stored at once")
        Click(recipe, "EXIT")
        ' An untouched new recipe is deleted when the form is left.
        Same("0", Query("SELECT COUNT(*) FROM CusRecipes"), "an empty recipe is removed")
        Click(recipe.btnAddRecipe)
        ' Ingredients without a title make the recipe non-empty, so EXIT asks for a title instead
        ' of deleting it.
        recipe.txtIngredients.Text = "1 onion"
        Dialogs(Answer("OK"))
        Click(recipe, "EXIT")
        Same("Missed Title", Messages(0), "a recipe needs a title")
        ' Panel3 holds the recipe being edited and stays up after the refusal.
        Check(recipe.Panel3.Visible, "the recipe stays open")
    End Sub

    Public Sub NotesAndSubmitters()
        Dim ids() As Integer = BookWithSections("Soups")
        ' The flag is set on the book row in OPPINQ and decides whether the notes panel appears.
        Exec("UPDATE OPPINQ SET RecipeNotes='Y'")
        Dim recipe As frmRecipe = EditRecipes()
        Click(recipe.btnAddRecipe)
        Check(recipe.plNotes.Visible, "a book with notes shows them")
        recipe.txtTitle.Text = "STEW"
        recipe.txtNotes.Text = "Better the next day."
        ' Three submitter lines are one more than the form allows.
        recipe.txtSubmitter.Text = "Ann Lee" & vbCrLf & "Bob Ray" & vbCrLf & "Cy Young"
        Dialogs(Answer("OK"))
        ' The submitter check runs on the Leave event, so the event is raised directly.
        Happen(recipe.txtSubmitter, "Leave")
        Same("The maximum number of submitter is 2.", Messages(0), "three submitters")
        ' Two lines are within the limit, so the second Leave raises no message.
        recipe.txtSubmitter.Text = "Ann Lee" & vbCrLf & "Bob Ray"
        Happen(recipe.txtSubmitter, "Leave")
        Click(recipe, "EXIT")
        Same("Better the next day.", Query("SELECT RecipeNotes FROM CusRecipes"), "the notes")
    End Sub

    Public Sub ChangeFont()
        BookWithSections("Soups")
        Dim recipe As frmRecipe = EditRecipes()
        Click(recipe.btnAddRecipe)
        Dim picked As Font = Nothing
        ' The font dialog is closed with OK, so its chosen font is applied.
        Dialogs(Sub(f)
                    Click(f, "OK")
                End Sub)
        Click(recipe, "Change Font")
        ' The size picked in the dialog is kept in the shared g_FontSize.
        Same(recipe.FontDialog1.Font.Size, g_FontSize, "the size picked")
        Same(g_FontSize, recipe.txtIngredients.Font.Size, "the ingredients' size")
        ' After the change, titles are bold and the other text boxes are regular.
        Check(recipe.txtTitle.Font.Bold AndAlso Not recipe.txtIngredients.Font.Bold, "titles bold, the rest regular")
    End Sub

End Module

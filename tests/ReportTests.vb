''' <summary>
''' Recipe Tally, Title Report, Print Recipe, the printer settings and Print Recipe Proof: the
''' PDF printer stand-in's pages hold the reports' lines.
''' </summary>
Public Module ReportTests

    ''' <summary>
    ''' Section A gets two single-part soups and section B one two-part pie. The section ids are
    ''' returned.
    ''' </summary>
    Public Function TwoSectionBook() As Integer()
        Dim ids() As Integer = BookWithSections("Soups", "Desserts")
        AddRecipe(ids(0), "BEAN SOUP", 1, "1 lb. beans", "Soak overnight.")
        AddRecipe(ids(0), "PEA SOUP", 2, "1 lb. peas", "Simmer.")
        ' The pie is inserted directly because AddRecipe cannot set a subtitle or submitter. It is
        ' marked 'Y' so its parts come from CusRecipeTemp.
        Dim pie As Integer = Exec("INSERT INTO CusRecipes(Category,Title,Subtitle,Submitter,MultiPart,Sequency) VALUES(?,'APPLE PIE','Serves 8','Ann Lee','Y',1)", ids(1))
        ' Parts are tied to their recipe through RecipeID, which takes the id Exec returned for
        ' the pie.
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Subheading,Ingredients,Method) VALUES(?,'Crust','2 c. flour','Mix.')", pie)
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Subheading,Ingredients,Method) VALUES(?,'Filling','6 apples','Slice.')", pie)
        Return ids
    End Function

    Public Sub RecipeTallyOnScreenAndPrinted()
        TwoSectionBook()
        Dim recipe As frmRecipe = EditRecipes()
        Click(recipe, "Recipe Tally")
        Dim rows As New List(Of String)
        For Each item As ListViewItem In recipe.ListView1.Items
            rows.Add(item.Text & "=" & item.SubItems(1).Text)
        Next
        ' Section A counts 2 and B counts 1, followed by a blank row and the total of 3.
        Same("A - Soups=2|B - Desserts=1|=|TOTAL=3", String.Join("|", rows.ToArray()), "the tally")
        ' Two OK answers are queued for the dialogs the printing raises.
        Dialogs(Answer("OK"), Answer("OK"))
        Click(recipe, "Print")
        Dim printed As String = PrintedText()
        Check(printed.Contains("TALLY REPORT") AndAlso printed.Contains("B - Desserts"), "the tally printed: " & printed)
        ' Any whitespace may separate TOTAL from its count, since column spacing can vary.
        Check(Text.RegularExpressions.Regex.IsMatch(printed, "TOTAL\s+3"), "the total printed")
    End Sub

    Public Sub TitleReportPrinted()
        TwoSectionBook()
        Dim recipe As frmRecipe = EditRecipes()
        Dialogs(Answer("OK"), Answer("OK"))
        Click(recipe, "Title Report")
        Dim printed As String = PrintedText()
        ' BEAN SOUP must come before PEA SOUP, following their sequency of 1 and 2.
        Check(printed.Contains("RECIPE TITLE REPORT") AndAlso printed.IndexOf("BEAN SOUP") < printed.IndexOf("PEA SOUP") AndAlso printed.Contains("APPLE PIE"), "the titles printed: " & printed)
        Check(printed.Contains("Total number of recipes: 3"), "the total printed")
    End Sub

    Public Sub PrintRecipePrinted()
        TwoSectionBook()
        ' A third pie part is added with no subheading.
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Ingredients,Method) VALUES((SELECT id FROM CusRecipes WHERE Title='APPLE PIE'),'1 c. cream','Whip.')")
        Dim recipe As frmRecipe = EditRecipes()
        recipe.listSection.SelectedIndex = 1
        ' With section B picked, recipe 1 is APPLE PIE.
        Enter(recipe.txtEditRecipe, "1")
        Dialogs(Answer("OK"), Answer("OK"))
        Click(recipe, "Print Recipe")
        Dim printed As String = PrintedText()
        For Each line As String In New String() {"(Single Recipe Print)", "Section: B - Desserts", "APPLE PIE", "( Serves 8 )", "Crust", "6 apples", "1 c. cream", "Ann Lee"}
            Check(printed.Contains(line), line & " printed: " & printed)
        Next
    End Sub

    Public Sub PrinterSettingsShowThePdfPrinter()
        StartProgram()
        Dim start As frmStart = Shown(Of frmStart)()
        Dim printers As String = ""
        ' The handler gathers the text of every combo box two control levels deep in the settings
        ' dialog, then confirms it with OK.
        Dialogs(Sub(f)
                    For Each c As Control In f.Controls
                        For Each inner As Control In c.Controls
                            If TypeOf inner Is ComboBox Then printers &= inner.Text
                        Next
                    Next
                    Click(f, "OK")
                End Sub)
        ' The button stays hidden on the start screen, as designed; its handler is raised.
        Raise(start, "btnSetting_Click")
        Check(printers.Contains("PDF"), "the dialog offers the PDF printer: " & printers)
        ' The printer chosen in the dialog must end up on the start form's print document.
        Same("PDF", start.pdoc1.PrinterSettings.PrinterName, "the printer picked")
    End Sub

    Public Sub ProofHoldsEveryRecipeInOrder()
        Dim ids() As Integer = TwoSectionBook()
        ' Ten more soups, sequency 3 to 12, make the proof long enough to run past one page.
        For i As Integer = 3 To 12
            AddRecipe(ids(0), "SOUP NUMBER " & i, i, "1 qt. stock", "Simmer " & i & " hours.")
        Next
        StartProgram()
        Click(OpenBook("100"), "Print Recipe Proof")
        Dim proof As frmProof = Shown(Of frmProof)()
        Dialogs(Answer("OK"))
        Click(proof, "Print Recipe Proof")
        Dim text As String = File.ReadAllText("proof.txt")
        Dim order() As String = {"Section: A - Soups", "BEAN SOUP", "1 lb. beans", "Soak overnight.", "PEA SOUP", _
                                 "Section: B - Desserts", "APPLE PIE", "( Serves 8 )", "Crust", "2 c. flour", "Filling", "6 apples", "Slice.", "Ann Lee"}
        InOrder(text, order)
        Dim proofLines() As String = File.ReadAllLines("proof.txt")
        Check(proofLines.Length > 51, "the proof runs past a page")
        Dim lines As New List(Of String)
        For Each line As String In proofLines
            ' Blank lines are dropped and runs of spaces shrink to one, so column padding does not
            ' affect the match against the printed pages.
            If line.Trim() <> "" Then lines.Add(System.Text.RegularExpressions.Regex.Replace(line.Trim(), " +", " "))
        Next
        ' Every line lands on a page, whole and in order.
        InOrder(System.Text.RegularExpressions.Regex.Replace(PrintedText(), " +", " "), lines.ToArray())
        Click(proof, "EXIT")
        ' Leaving the proof form must bring back the start screen.
        Shown(Of frmStart)()
    End Sub

    Public Sub ProofOfABookWithoutSections()
        NewBook("100", "CCD")
        StartProgram()
        Click(OpenBook("100"), "Print Recipe Proof")
        Dialogs(Answer("OK"))
        Click(Shown(Of frmProof)(), "Print Recipe Proof")
        ' The message text is compared exactly as the program writes it.
        Same("No record fund!", Messages(0), "the message")
        Check(Not File.Exists("proof.txt"), "no proof written")
    End Sub

End Module

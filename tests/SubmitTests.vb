''' <summary>
''' Submit Recipes (frmFinal): deliver.bch, its copy to C:\Temp and the deliver report; Merge
''' Recipes.
''' </summary>
Public Module SubmitTests

    ''' <summary>
    ''' The frmFinal handler fills in both names. With no typist, Submit is expected to be refused
    ''' with a message, and Cancel then closes the form. Otherwise one OK answers the completion
    ''' message.
    ''' </summary>
    Public Function Submit(ByVal typist As String, ByVal proofReader As String) As frmStart
        StartProgram()
        Dim start As frmStart = OpenBook("100")
        Dialogs(Sub(f)
                    Dim final As frmFinal = CType(f, frmFinal)
                    final.txtTypist.Text = typist
                    final.txtProofReader.Text = proofReader
                    If typist = "" Then
                        Dialogs(Answer("OK"))
                        Click(final, "Submit")
                        Click(final, "Cancel")
                    Else
                        Dialogs(Answer("OK"))
                        Click(final, "Submit")
                    End If
                End Sub)
        Click(start, "Submit Recipes")
        Return start
    End Function

    Public Sub SubmitWritesTheBookAndTheReport()
        ' Another book comes first, so this one is not book 1.
        Dim old As Integer = NewBook("050", "CCD")
        Exec("UPDATE OPPINQ SET Typist='Zed Old' WHERE id=?", old)
        AddRecipe(Exec("INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'A','Old Section')", old), "OLD SOUP", 1)
        Dim ids() As Integer = TwoSectionBook()
        ' The update has no WHERE, so every OPPINQ row gets these settings.
        Exec("UPDATE OPPINQ SET Coupon='Y',Price='12.50',SH='3.00',Name='St. Mark''s Guild',Address1='1 Main St.',Address2='',CS='Springfield',TextFiller='Y'")
        Exec("INSERT INTO TextFiller(BookID,Title,Filler,Author) VALUES((SELECT id FROM OPPINQ WHERE ProNum='100'),'Grace','Bless this food.','Ann Lee')")
        Dim pie As String = Query("SELECT id FROM CusRecipes WHERE Title='APPLE PIE'")
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Subheading,Ingredients,Method) VALUES(?,'Crust','2 c. flour','Mix.')", pie)
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Ingredients,Method) VALUES(?,'1 c. cream','Whip.')", pie)
        Submit("Ann Lee" & vbCrLf & "Cy Young", "Bob Ray")
        Dim book As String = File.ReadAllText("deliver.bch")
        ' The first five bytes are read as ASCII to check the file starts with the control line.
        Same(":CTL1", Text.Encoding.ASCII.GetString(File.ReadAllBytes("deliver.bch"), 0, 5), "the file's first bytes, in the ANSI code page")
        ' In the expected file, section titles are upper case and the subtitle is in brackets. The
        ' pairs listed show ingredients marked ":3", methods ":4" and subheadings ":6".
        Dim order() As String = {":CTL1 N/C(N) FOLD(N) SORT(Y) RUN(2) FORMAT(1) COUPON(Y) TOC(Y) BKS()", "PRINT( DELIVER )", _
            ":CTL2 BOOK PRICE($12.50) S&H($3.00)", ":NAME  St. Mark's Guild", ":ADDR  1 Main St.", ":ADDR  Springfield", _
            ":T  <CE>Grace <NL>Bless this food.<SIG>Ann Lee", "SOUPS", "BEAN SOUP", ":3  1 lb. beans", ":4  Soak overnight.", "PEA SOUP", _
            "DESSERTS", "APPLE PIE", "(Serves 8)", ":6  Crust", ":3  2 c. flour", ":4  Mix.", ":6  Filling", ":3  6 apples", ":3  1 c. cream", ":5"}
        InOrder(book, order)
        Same(1, Text.RegularExpressions.Regex.Matches(book, ":6  Crust").Count, "the repeated part is gone")
        Check(File.Exists("C:/Temp/deliver.bch"), "the copy in C:\Temp")
        Dim summary As String = File.ReadAllText("summary.txt")
        ' The trailing space after "Dividers: 2" keeps a longer number such as 20 from matching.
        For Each line As String In New String() {"Ann Lee, Typist", "Cy Young, Typist", "Bob Ray, Proofreader", "Total Number of Recipes: 3", "Dividers: 2 "}
            Check(summary.Contains(line), line & " in the report: " & summary)
        Next
        Check(Not summary.Contains("Zed Old") AndAlso Not summary.Contains("Old Section"), "nothing of the other book in the report: " & summary)
        Check(Messages(0).StartsWith("A recipe file named deliver.bch has been created"), "the message")
        Check(PrintedText().Contains("DELIVER REPORT"), "the report printed")
        ' The typist box keeps both names, line break included.
        Same("Ann Lee" & vbCrLf & "Cy Young|Bob Ray", Query("SELECT Typist||'|'||ProofReader FROM OPPINQ WHERE ProNum='100'"), "the names saved")
    End Sub

    Public Sub SubmitWithoutTypistWritesNothing()
        TwoSectionBook()
        Submit("", "Bob Ray")
        Same("Please enter the name of the typist.", Messages(0), "the refusal")
        Check(Not File.Exists("deliver.bch") AndAlso Not File.Exists("C:/Temp/deliver.bch"), "no book written")
        ' IFNULL makes an unset typist compare as empty, so "" means nothing was saved.
        Same("", Query("SELECT IFNULL(Typist,'') FROM OPPINQ"), "no names saved")
    End Sub

    Public Sub MergeRecipesFromAnotherDatabase()
        Dim ids() As Integer = BookWithSections("Soups", "Breads")
        AddRecipe(ids(0), "HOME SOUP", 1)
        Dim other As String = Path.Combine(Environment.CurrentDirectory, "other.mdb")
        CreateDatabase(other)
        Dim book As Integer = ExecOn(other, "INSERT INTO OPPINQ(ProNum,Category) VALUES('900','CCD')")
        ' The other database has sections A and C, while this book has only A and B.
        Dim a As Integer = ExecOn(other, "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'A','Starters')", book)
        Dim c As Integer = ExecOn(other, "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'C','Drinks')", book)
        ExecOn(other, "INSERT INTO CusRecipes(Category,Title,Ingredients,MultiPart,Sequency) VALUES(?,'OLD SOUP','1 ham bone','N',1)", a)
        Dim cake As Integer = ExecOn(other, "INSERT INTO CusRecipes(Category,Title,MultiPart,Sequency) VALUES(?,'LAYER CAKE','Y',2)", a)
        ExecOn(other, "INSERT INTO CusRecipeTemp(RecipeID,Subheading,Ingredients) VALUES(?,'Cake','3 eggs')", cake)
        ExecOn(other, "INSERT INTO CusRecipeTemp(RecipeID,Subheading,Ingredients) VALUES(?,'Icing','1 c. sugar')", cake)
        ExecOn(other, "INSERT INTO CusRecipes(Category,Title,MultiPart,Sequency) VALUES(?,'PUNCH','N',1)", c)
        ' cmdParam points the program at the other database as the merge source.
        cmdParam = other
        StartProgram()
        Dim start As frmStart = OpenBook("100")
        Dialogs(Answer("OK"))
        Click(start, "Merge Recipes")
        ' Only OLD SOUP and LAYER CAKE merge. PUNCH is in section C, which this book lacks.
        Same("2 recipe(s) have been merged.", Messages(0), "the message")
        Same("HOME SOUP|OLD SOUP|LAYER CAKE", Titles(ids(0)), "section A")
        ' Merged recipes continue after HOME SOUP, taking sequency 2 and 3.
        Same("1|2|3", Query("SELECT Sequency FROM CusRecipes WHERE Category=? ORDER BY Sequency", ids(0)), "their order")
        ' LAYER CAKE's two parts are copied with it, in their original order.
        Same("Cake 3 eggs|Icing 1 c. sugar", Query("SELECT Subheading||' '||Ingredients FROM CusRecipeTemp WHERE RecipeID=(SELECT id FROM CusRecipes WHERE Title='LAYER CAKE') ORDER BY id"), "the parts")
        Same("0", Query("SELECT COUNT(*) FROM CusRecipes WHERE Title='PUNCH'"), "a recipe with no section here")
        Shown(Of frmStart)()
    End Sub

    Public Sub MergeFromAMissingFileIsReported()
        BookWithSections("Soups")
        ' No file exists at this path, so the merge must fail and report an error.
        cmdParam = Path.Combine(Environment.CurrentDirectory, "missing.mdb")
        StartProgram()
        Dim start As frmStart = OpenBook("100")
        Dialogs(Answer("OK"))
        Click(start, "Merge Recipes")
        Check(Messages(0).StartsWith("An error occurred."), "the error: " & Messages(0))
    End Sub

End Module

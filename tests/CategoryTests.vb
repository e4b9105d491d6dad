''' <summary>
''' Setup Book (frmCategory): dividers, sections, settings, clearing and deleting the book.
''' </summary>
Public Module CategoryTests

    ''' <summary>
    ''' Opens the book and goes to Setup Book.
    ''' </summary>
    Public Function SetupBook(ByVal proNum As String) As frmCategory
        ' StartProgram is called here, so callers must not start the program themselves. The book
        ' row must already exist, because OpenBook picks it from the list.
        StartProgram()
        Click(OpenBook(proNum), "Setup Book")
        Return Shown(Of frmCategory)()
    End Function

    Public Function Sections(ByVal book As Integer) As String
        ' Each section of one book is returned as letter and title, ordered by letter and joined
        ' by "|" through Query. Two sections Soups and Salads give "A Soups|B Salads", and a book
        ' with no sections gives "".
        Return Query("SELECT CategoryID||' '||Category FROM CusCategory WHERE BookID=? ORDER BY CategoryID", book)
    End Function

    Public Sub ColorDividersGiveSectionsAToG()
        Dim book As Integer = NewBook("100")
        Dim setup As frmCategory = SetupBook("100")
        ' Picking color dividers alone writes the seven fixed titles A to G and stores FCD as the
        ' book's Category.
        Click(setup.rbFCD)
        Same("A Appetizers, Relishes & Pickles|B Soups, Salads & Sauces|C Meats & Main Dishes|D Vegetables|" & _
             "E Breads, Rolls & Pastries|F Cakes, Cookies & Desserts|G Beverages, Microwave & Miscellaneous", Sections(book), "the sections")
        Same("FCD", Query("SELECT Category FROM OPPINQ"), "the dividers")
        ' Fixed titles are protected twice: the add/delete/move panel is hidden and the grid's
        ' DataView refuses edits.
        Check(Not setup.plManul.Visible, "fixed titles can't be added to")
        Check(Not CType(setup.dgDivider.DataSource, DataView).AllowEdit, "fixed titles can't be edited")
    End Sub

    Public Sub CustomSectionsAddDeleteAndMove()
        Dim book As Integer = NewBook("100", "FCD")
        Exec("INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'A','Old')", book)
        Dim setup As frmCategory = SetupBook("100")
        ' The Yes is queued for the question asked when leaving the color set, and it lets the
        ' existing 'Old' section be removed.
        Dialogs(Answer("Yes"))
        Click(setup.rbCCD)
        Same("", Sections(book), "the sections after leaving the color set")
        Check(setup.plManul.Visible, "custom titles can be added to")
        For Each title As String In New String() {"Soups", "Salads", "Breads", "Cakes"}
            ' Each Enter adds a section under the next free letter, so four titles become A to D
            ' in the order typed.
            Enter(setup.txtAddSection, title)
        Next
        Same("A Soups|B Salads|C Breads|D Cakes", Sections(book), "the sections added")
        ' Query returns the id as text, and Exec passes it as the recipe's Category, which ties
        ' the recipe and its part to Salads.
        Dim salads As String = Query("SELECT id FROM CusCategory WHERE Category='Salads'")
        Dim recipe As Integer = Exec("INSERT INTO CusRecipes(Category,Title,MultiPart,Sequency) VALUES(?,'SLAW','Y',1)", salads)
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Subheading) VALUES(?,'Dressing')", recipe)
        ' The lower-case letter is accepted. Deleting B removes its recipe and that recipe's part,
        ' and the later letters close the gap, so C Breads becomes B.
        Enter(setup.txtDelSection, "b")
        Same("A Soups|B Breads|C Cakes", Sections(book), "the sections after deleting B")
        Same("0|0", Query("SELECT COUNT(*) FROM CusRecipes UNION ALL SELECT COUNT(*) FROM CusRecipeTemp"), "recipes and parts of the deleted section")
        ' Setting the move box's text does nothing alone; the move runs on Enter in the Before
        ' box. Trace: A Soups, B Breads, C Cakes, with C put before A, gives Cakes, Soups, Breads,
        ' relettered A to C.
        setup.txtMoveSection.Text = "C"
        Enter(setup.txtBeforeSection, "A")
        Same("A Cakes|B Soups|C Breads", Sections(book), "after moving C before A")
        ' A (Cakes) goes before C (Breads). Once Cakes leaves the front, it lands just ahead of
        ' Breads, giving Soups, Cakes, Breads.
        setup.txtMoveSection.Text = "A"
        Enter(setup.txtBeforeSection, "C")
        Same("A Soups|B Cakes|C Breads", Sections(book), "after moving A before C")
    End Sub

    Public Sub SectionLettersAreChecked()
        ' The book has one section once Soups is added, so B lies past the last letter.
        NewBook("100", "CBD")
        Dim setup As frmCategory = SetupBook("100")
        Enter(setup.txtAddSection, "Soups")
        ' Two OK answers are queued, one for each refusal, and they are used in order. Messages(0)
        ' and Messages(1) therefore match the delete and then the move.
        Dialogs(Answer("OK"), Answer("OK"))
        Enter(setup.txtDelSection, "B")
        setup.txtMoveSection.Text = "A"
        Enter(setup.txtBeforeSection, "A")
        Check(Messages(0).Contains("B is an invalid section number"), "a letter past the last section")
        Check(Messages(1).Contains("CANNOT move section before itself"), "a section before itself")
    End Sub

    Public Sub RenameInTheGridAndSave()
        Dim book As Integer = NewBook("100", "FBD")
        Exec("INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'A','Soup')", book)
        Dim setup As frmCategory = SetupBook("100")
        ' The grid cell at row 0, column 1 holds the title. Editing it changes the database only
        ' once the settings are saved.
        setup.dgDivider(0, 1) = "Soups & Stews"
        Dialogs(Answer("OK"))
        ' Save shows one message, answered OK, and then returns to the start screen.
        Click(setup, "Save Your Book Settings")
        Same("All Settings Have Been Saved!", Messages(0), "the message")
        Same("A Soups & Stews", Sections(book), "the section renamed")
        Shown(Of frmStart)()
    End Sub

    Public Sub NotesFillerAndCouponAreSaved()
        NewBook("100", "FCD")
        Dim setup As frmCategory = SetupBook("100")
        ' Each box starts unchecked because NewBook stored 'N', so a click turns it to Y. The mail
        ' box also reveals the coupon group.
        Click(setup.cbNotes)
        Click(setup.cbFiller)
        Click(setup.cbMail)
        Check(setup.gbCoupon.Visible, "the coupon fields show")
        setup.txtPrice.Text = "12.50"
        setup.txtSH.Text = "3.00"
        ' Address2 is left empty, so it shows as nothing between two bars in the joined result.
        setup.txtName.Text = "St. Mark's Guild"
        setup.txtAdd1.Text = "1 Main St."
        setup.txtCS.Text = "Springfield, ST 00000"
        Click(setup, "Save Your Book Settings")
        Same("Y|Y|Y|12.50|3.00|St. Mark's Guild|1 Main St.||Springfield, ST 00000", _
             Query("SELECT RecipeNotes||'|'||TextFiller||'|'||Coupon||'|'||Price||'|'||SH||'|'||Name||'|'||Address1||'|'||Address2||'|'||CS FROM OPPINQ"), "the settings")
        ' Saving also updates the global coupon flag, and not only the database.
        Same("Y", g_Coupon, "the coupon setting")
    End Sub

    Public Sub FillerOffAsksThenDeletesFillers()
        Dim book As Integer = NewBook("100", "FCD", "Y")
        Exec("INSERT INTO TextFiller(BookID,Title,Filler) VALUES(?,'Grace','Bless this food')", book)
        Dim setup As frmCategory = SetupBook("100")
        ' Turning fillers off asks first. The second click must raise the same question so that
        ' its queued Yes is used, so No leaves the box checked and the filler rows kept.
        Dialogs(Answer("No"))
        Click(setup.cbFiller)
        Same("1", Query("SELECT COUNT(*) FROM TextFiller"), "fillers kept on No")
        Dialogs(Answer("Yes"))
        Click(setup.cbFiller)
        Same("0", Query("SELECT COUNT(*) FROM TextFiller"), "fillers after Yes")
        Same("N", Query("SELECT TextFiller FROM OPPINQ"), "the setting")
    End Sub

    Public Sub ClearThisBook()
        Dim book As Integer = NewBook("100", "FCD", "Y")
        Exec("INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'A','Soups')", book)
        Exec("INSERT INTO TextFiller(BookID,Title,Filler) VALUES(?,'Grace','Bless this food')", book)
        Dim setup As frmCategory = SetupBook("100")
        ' Yes confirms the clear. Sections, fillers, the dividers, the Uploaded flag and the
        ' filler setting are reset.
        Dialogs(Answer("Yes"))
        Click(setup, "Clear Current Settings")
        Same("", Sections(book), "the sections")
        Same("0", Query("SELECT COUNT(*) FROM TextFiller"), "the fillers")
        ' Category is empty after clearing, so the joined text again starts with a bare bar.
        Same("|N|N", Query("SELECT Category||'|'||Uploaded||'|'||TextFiller FROM OPPINQ"), "the book's settings")
        Check(Not setup.rbFCD.Checked AndAlso Not setup.plManul.Visible, "no dividers picked")
    End Sub

    Public Sub DeleteThisBookTakesItsRecipes()
        Dim book As Integer = NewBook("100", "FCD", "Y")
        NewBook("200", "FCD")
        Dim section As Integer = Exec("INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'A','Soups')", book)
        Dim recipe As Integer = Exec("INSERT INTO CusRecipes(Category,Title,MultiPart,Sequency) VALUES(?,'STEW','Y',1)", section)
        Exec("INSERT INTO CusRecipeTemp(RecipeID,Subheading) VALUES(?,'Dumplings')", recipe)
        Exec("INSERT INTO TextFiller(BookID,Title,Filler) VALUES(?,'Grace','Bless this food')", book)
        Dim setup As frmCategory = SetupBook("100")
        ' Yes confirms the delete. Cancel answers the next dialog that opens in the same action.
        Dialogs(Answer("Yes"), Answer("Cancel"))
        Click(setup, "Delete This Book")
        ' Only book 100 goes; book 200's row stays.
        Same("200", Query("SELECT ProNum FROM OPPINQ"), "the books left")
        ' The counts cover all books, and book 200 owned nothing, so four zeros prove that the
        ' deleted book's sections, recipes, parts and fillers are all gone.
        Same("0|0|0|0", Query("SELECT (SELECT COUNT(*) FROM CusCategory)||'|'||(SELECT COUNT(*) FROM CusRecipes)||'|'||(SELECT COUNT(*) FROM CusRecipeTemp)||'|'||(SELECT COUNT(*) FROM TextFiller)"), "what the book held")
        Same(0, g_bookid, "the open book")
        Shown(Of frmStart)()
        ' The setup reference is kept from before the delete so that its disposal can be checked.
        Check(setup.IsDisposed, "the deleted book's setup screen is closed")
    End Sub

End Module

''' <summary>
''' Start, Open/Create Book (frmBook) and the start screen's buttons.
''' </summary>
Public Module BookTests

    ''' <summary>
    ''' NewBook writes a book row straight into OPPINQ and skips the screens. The divider fills
    ''' Category, where "" means no dividers are picked, and the filler fills TextFiller, while
    ''' RecipeNotes and Coupon start as 'N'. It returns Exec's last inserted row id, which tests
    ''' compare against g_bookid.
    ''' </summary>
    Public Function NewBook(ByVal proNum As String, Optional ByVal divider As String = "", Optional ByVal filler As String = "N") As Integer
        Return Exec("INSERT INTO OPPINQ(ProNum,Category,RecipeNotes,TextFiller,Coupon) VALUES(?,?,'N',?,'N')", proNum, divider, filler)
    End Function

    ''' <summary>
    ''' Opens the book through Open/Create Book, as a user does, and returns the start screen.
    ''' </summary>
    Public Function OpenBook(ByVal proNum As String) As frmStart
        Dim start As frmStart = Shown(Of frmStart)()
        ' The handler is queued before the click because frmBook opens as a modal dialog, and the
        ' harness timer runs it from that dialog's loop. It selects the list item whose Name
        ' equals the program number. If none matches, Open Book is clicked on whatever the list
        ' already has selected.
        Dialogs(Sub(f)
                    Dim book As frmBook = CType(f, frmBook)
                    For Each item As myList In book.lstBook.Items
                        If item.Name = proNum Then book.lstBook.SelectedItem = item
                    Next
                    Click(book, "Open Book")
                End Sub)
        Click(start, "Open/Create Book")
        Return start
    End Function

    Public Sub StartShowsOnlyOpenBook()
        Dim main As frmMain = StartProgram()
        Check(main.IsMdiContainer, "the main window holds the screens")
        Dim start As frmStart = Shown(Of frmStart)()
        Check(start.MdiParent Is main, "the start screen is a child of the main window")
        Check(start.btnBook.Enabled, "Open/Create Book is usable")
        For Each b As Button In New Button() {start.btnCategory, start.btnRecipe, start.btnPrint, start.btnMove}
            Check(Not b.Enabled, b.Text & " waits for a book")
        Next
    End Sub

    Public Sub CreateBookGoesToSetup()
        StartProgram()
        Dialogs(Sub(f)
                    CType(f, frmBook).txtProNum.Text = "4711"
                    Click(f, "Create Book")
                End Sub)
        Click(Shown(Of frmStart)(), "Open/Create Book")
        ' g_bookid is read after the dialog has returned, so Create Book must already have pointed
        ' it at the new row.
        Same("4711", Query("SELECT ProNum FROM OPPINQ WHERE id=?", g_bookid), "the new book")
        ' Category is empty and the other three fields are 'N', so the joined text starts with a
        ' bare bar: "" & "|N" & "|N" & "|N".
        Same("|N|N|N", Query("SELECT Category||'|'||RecipeNotes||'|'||TextFiller||'|'||Coupon FROM OPPINQ"), "its settings")
        Shown(Of frmCategory)()
    End Sub

    Public Sub OpenBookFollowsItsDividers()
        NewBook("100")
        ' Two books are listed, so opening "200" shows that selection follows the program number
        ' and not the list position.
        Dim id As Integer = NewBook("200", "FCD")
        StartProgram()
        Dim start As frmStart = OpenBook("200")
        Same(id, g_bookid, "the open book")
        Same("FCD", category, "its dividers")
        Check(start.btnRecipe.Enabled AndAlso start.btnPrint.Enabled AndAlso start.btnMove.Enabled, "a book with dividers can be edited, proofed and submitted")
        ' OpenBook returns the same start screen instance, so the button states checked next
        ' belong to the switch to book 100.
        OpenBook("100")
        Check(start.btnCategory.Enabled AndAlso Not start.btnRecipe.Enabled, "a book without dividers can only be set up")
    End Sub

    Public Sub EmptyProgramNumberIsRefused()
        Dim id As Integer = NewBook("300")
        g_bookid = id
        StartProgram()
        Dim changed As Boolean = True
        ' The message box's answer is queued only once frmBook is open, so it is used by the
        ' refusal that Create Book raises on the empty program number. The changed flag is read
        ' before Cancel closes the dialog.
        Dialogs(Sub(f)
                    Dialogs(Answer("OK"))
                    Click(f, "Create Book")
                    changed = CType(f, frmBook).changed
                    Click(f, "Cancel")
                End Sub)
        Click(Shown(Of frmStart)(), "Open/Create Book")
        Check(Messages.Count = 1 AndAlso Messages(0).Contains("program number"), "the refusal is shown")
        Same("1", Query("SELECT COUNT(*) FROM OPPINQ"), "books")
        Check(Not changed, "nothing changed")
        ' g_bookid was set to the existing book before the program started, and a refused Create
        ' followed by Cancel must leave it alone.
        Same(id, g_bookid, "the open book after Cancel")
    End Sub

    Public Sub TextFillerBookListsFillerFirst()
        Dim id As Integer = NewBook("400", "FCD", "Y")
        Exec("INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(?,'A','Soups')", id)
        StartProgram()
        Click(OpenBook("400"), "Edit Recipes")
        Dim recipe As frmRecipe = Shown(Of frmRecipe)()
        ' With TextFiller 'Y', "Text Filler" takes index 0 and the real sections follow as "letter
        ' - title".
        Same("Text Filler", recipe.listSection.Items(0), "the first section")
        Same("A - Soups", recipe.listSection.Items(1), "the second")
    End Sub

End Module

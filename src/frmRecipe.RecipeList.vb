' Runs the recipe-list screen of a book. Sections are read from CusCategory into listSection, and
' the recipes or text fillers of the picked section are read into listRecipe. The user picks a
' section to load its titles, then types the 1-based list numbers shown there to delete, reorder
' or rehome a recipe. Each change is written to the database and the titles are reloaded from it.
' The form-level categoryID and blnFiller fields are set when a section is picked and read by
' every later reload. A tally panel counts recipes per section and can send that count to a
' printer.
Imports System.Drawing.Printing

Partial Public Class frmRecipe

    ''' <summary>
    ''' Opens on Panel1, the list view, with Panel2 and Panel3 hidden. Setting
    ''' listSection.SelectedIndex to 0 fires listSection_SelectedIndexChanged, so the first entry's
    ''' titles load without a click.
    ''' </summary>
    Private Sub frmRecipe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Panel1.Visible = True
        Panel2.Visible = False
        Panel3.Visible = False
        lblDesc.Text = "Highlight the desired section name below by clicking with the mouse, using the up and down arrows, or hitting the corresponding letter." & vbNewLine & _
                       "To add a recipe, click on the 'Add' button below. To delete a recipe, enter the recipe number next to the 'Delete Recipe' button and press the Enter key. To move a recipe, use the 'Move Recipe' section below." & vbNewLine & _
                       "To edit a recipe, click on the title or enter the recipe number next to the 'Edit Recipe' button and press the Enter key."
        loadSection()
        listSection.SelectedIndex = 0
        CheckNotes()
    End Sub

    ''' <summary>
    ''' Rebuilds listSection from CusCategory for the current g_bookid, ordered by CategoryID. Each
    ''' entry shows "CategoryID - Category" and carries the row's id as ItemData. The wait cursor is
    ''' saved first and put back after the Try, so it is restored even when errHandle runs.
    ''' </summary>
    Private Sub loadSection()
        Dim cWait As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            listSection.Enabled = True
            listSection.Items.Clear()
            ' The filler entry goes in first, at index 0, with ItemData 0.
            ' listSection_SelectedIndexChanged tests for ItemData 0 to tell it from a real
            ' section, and the letter-to-index maths in the txtToSection handlers counts on it
            ' being first.
            If g_TextFiller = "Y" Then listSection.Items.Add(New myList("Text Filler", 0))
            Dim myconnection As New OleDb.OleDbConnection(strConn)
            Dim sqlstmt As String = "SELECT id,CategoryID,Category FROM CusCategory WHERE BookID=" & g_bookid & _
                                    " ORDER BY CategoryID"
            Dim mycommand As New OleDb.OleDbCommand(sqlstmt, myconnection)
            myconnection.Open()
            Dim myreader As OleDb.OleDbDataReader = mycommand.ExecuteReader()
            If myreader.HasRows Then
                While myreader.Read()
                    listSection.Items.Add(New myList(myreader(1) & " - " & myreader(2), CInt(myreader(0))))
                End While
            End If
            myreader.Close()
            myreader = Nothing
            myconnection.Close()
            myconnection = Nothing
        Catch
            errHandle()
        End Try
        Cursor.Current = cWait
    End Sub

    ''' <summary>
    ''' Fills listRecipe for one list entry. An id of 0 selects the book's TextFiller rows by id.
    ''' Any other id selects the CusRecipes rows of that category ordered by Sequency. Titles are
    ''' numbered from 1 in the order read, and the delete and move boxes take these display numbers,
    ''' not database ids.
    ''' </summary>
    Private Sub loadTitle(ByVal id As Integer)
        Dim cWait As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            listRecipe.Items.Clear()
            Dim myconnection As New OleDb.OleDbConnection(strConn)
            Dim sqlstmt As String
            If id = 0 Then
                blnFiller = True
                sqlstmt = "SELECT id,Title FROM TextFiller WHERE BookID=" & g_bookid & " ORDER BY id"
            Else
                blnFiller = False
                sqlstmt = "SELECT id,Title FROM CusRecipes WHERE Category=" & id & " ORDER BY Sequency"
            End If
            Dim mycommand As New OleDb.OleDbCommand(sqlstmt, myconnection)
            myconnection.Open()
            Dim myreader As OleDb.OleDbDataReader = mycommand.ExecuteReader()
            If myreader.HasRows Then
                ' The counter restarts at 1 on every load, so numbering stays gapless even when
                ' the stored Sequency values have gaps.
                Dim i As Integer = 1
                While myreader.Read()
                    listRecipe.Items.Add(New myList(CStr(i) & " - " & myreader(1), CInt(myreader(0))))
                    i += 1
                End While
            End If
            myreader.Close()
            myreader = Nothing
            myconnection.Close()
            myconnection = Nothing
        Catch
            errHandle()
        End Try
        Cursor.Current = cWait
    End Sub

    ''' <summary>
    ''' Deletes one CusRecipes row by its id, then reloads the current section so the display
    ''' numbers close up. The Sequency values of the remaining rows are left as they are. Only the
    ''' reorder in txtBeforeRecipe_KeyDown rewrites them.
    ''' </summary>
    Private Sub deleteRecipe(ByVal id As Integer)
        Dim cWait As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim myconnection As New OleDb.OleDbConnection(strConn)
            Dim sqlstmt As String = "DELETE FROM CusRecipes WHERE id=" & id
            Dim mycommand As New OleDb.OleDbCommand(sqlstmt, myconnection)
            myconnection.Open()
            mycommand.ExecuteNonQuery()
            myconnection.Close()
            myconnection = Nothing
            loadTitle(categoryID)
        Catch
            errHandle()
        End Try
        Cursor.Current = cWait
    End Sub

    ''' <summary>
    ''' Stores the picked entry's ItemData in categoryID and the filler flag in blnFiller, then
    ''' loads its titles. The filler entry hides plRecipe, the recipe-only controls.
    ''' </summary>
    Private Sub listSection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listSection.SelectedIndexChanged
        Dim cWait As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim myList As myList = CType(listSection.Items.Item(listSection.SelectedIndex), myList)
            If myList.ItemData = 0 Then
                blnFiller = True
                plRecipe.Visible = False
                categoryID = 0
                ' The name's own ampersands are doubled so the button shows them literally. The
                ' leading "&A" then stays the button's only access key.
                btnAddRecipe.Text = "&Add A Filler To: " & myList.Name.Replace("&", "&&")
            Else
                blnFiller = False
                plRecipe.Visible = True
                categoryID = myList.ItemData
                btnAddRecipe.Text = "&Add A Recipe To: " & myList.Name.Replace("&", "&&")
            End If
            loadTitle(categoryID)
        Catch
            ' With no entry picked, SelectedIndex is -1 and reading item -1 throws, so that case
            ' gets its own message instead of errHandle.
            If listSection.SelectedIndex = -1 Then
                MessageBox.Show("You did NOT select an item.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Else
                errHandle()
            End If
        End Try
        Cursor.Current = cWait
    End Sub

    Private Sub listRecipe_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listRecipe.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' A letter key picks an entry by position: A is index 0, B index 1, and so on. For example, C
    ''' (67) minus A (65) selects index 2. Letters past the last entry are ignored, and so are Alt
    ''' combinations, which leaves them free for button access keys. The handler does nothing unless
    ''' Panel1 is showing.
    ''' </summary>
    Private Sub listSection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listSection.KeyDown
        If Panel1.Visible = True Then
            If Not e.Alt AndAlso e.KeyValue >= Keys.A AndAlso e.KeyValue < Keys.A + listSection.Items.Count Then
                Dim cWait As Cursor = Cursor.Current
                Cursor.Current = Cursors.WaitCursor
                Try
                    listSection.SelectedIndex = e.KeyValue - Keys.A
                Catch
                    errHandle()
                End Try
                Cursor.Current = cWait
            End If
        End If
    End Sub

    ''' <summary>
    ''' This and the next four buttons only move focus to their text boxes. Nothing happens until
    ''' Enter is pressed in that box.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        txtEditRecipe.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        txtDelRecipe.Focus()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        txtMoveRecipe.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        txtBeforeRecipe.Focus()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        txtToSection.Focus()
    End Sub

    ''' <summary>
    ''' Opens a new frmStart as a child of this form's MDI parent, 8 pixels smaller than the
    ''' parent's client area each way, before closing this form. The parent therefore never shows an
    ''' empty area.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Dim cWait As Cursor = Cursor.Current
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim frmParent As Form = Me.ParentForm
            Dim form1 As New frmStart()
            form1.MdiParent = frmParent
            form1.Width = frmParent.DisplayRectangle.Width - 8
            form1.Height = frmParent.DisplayRectangle.Height - 8
            form1.Show()
            Me.Close()
            Cursor.Current = cWait
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Clears any text that IsNumeric rejects as soon as it is typed. The Enter handler then only
    ''' sees an empty box or numeric text.
    ''' </summary>
    Private Sub txtDelRecipe_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelRecipe.TextChanged
        If txtDelRecipe.Text <> "" Then
            If Not IsNumeric(txtDelRecipe.Text) Then
                MessageBox.Show("You have to enter a number here.", "", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                txtDelRecipe.Text = ""
                txtDelRecipe.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter deletes the recipe at the typed display number. For example, 3 takes item index 2 of
    ''' listRecipe and deletes it by that item's ItemData. A number below 1 or above the item count
    ''' only shows a message. The box is cleared and refocused in both cases.
    ''' </summary>
    Private Sub txtDelRecipe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDelRecipe.KeyDown
        Try
            If txtDelRecipe.Text <> "" Then
                If e.KeyCode = Keys.Enter Then
                    Dim RecNum As Integer = Integer.Parse(txtDelRecipe.Text)
                    If RecNum <= 0 OrElse RecNum > listRecipe.Items.Count Then
                        MessageBox.Show(CStr(RecNum) & " is a invalid number!")
                    Else
                        Dim cWait As Cursor = Cursor.Current
                        Cursor.Current = Cursors.WaitCursor
                        Try
                            Dim myList As myList = CType(listRecipe.Items.Item(RecNum - 1), myList)
                            deleteRecipe(myList.ItemData)
                        Catch
                            errHandle()
                        End Try
                        Cursor.Current = cWait
                    End If
                    txtDelRecipe.Text = ""
                    txtDelRecipe.Focus()
                End If
            End If
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Same numeric guard as txtDelRecipe_TextChanged, applied to the number of the recipe to move.
    ''' </summary>
    Private Sub txtMoveRecipe_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMoveRecipe.TextChanged
        Try
            If txtMoveRecipe.Text <> "" Then
                If Not IsNumeric(txtMoveRecipe.Text) Then
                    MessageBox.Show("You have to enter a number here.", "", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    txtMoveRecipe.Text = ""
                    txtMoveRecipe.Focus()
                End If
            End If
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Enter only checks that the number is a listed recipe. It then sends focus to txtBeforeRecipe
    ''' for a reorder. The number stays in the box, because txtBeforeRecipe_KeyDown and
    ''' txtToSection_KeyDown both read it from there.
    ''' </summary>
    Private Sub txtMoveRecipe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMoveRecipe.KeyDown
        Try
            If txtMoveRecipe.Text <> "" Then
                If e.KeyCode = Keys.Enter Then
                    Dim RecNum As Integer = Integer.Parse(txtMoveRecipe.Text)
                    If RecNum <= 0 OrElse RecNum > listRecipe.Items.Count Then
                        MessageBox.Show(CStr(RecNum) & " is a invalid number!")
                        txtMoveRecipe.Text = ""
                        txtMoveRecipe.Focus()
                    Else
                        txtBeforeRecipe.Focus()
                    End If
                End If
            End If
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Same numeric guard, applied to the target position of a reorder.
    ''' </summary>
    Private Sub txtBeforeRecipe_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBeforeRecipe.TextChanged
        Try
            If txtBeforeRecipe.Text <> "" Then
                If Not IsNumeric(txtBeforeRecipe.Text) Then
                    MessageBox.Show("You have to enter a number here.", "", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    txtBeforeRecipe.Text = ""
                    txtBeforeRecipe.Focus()
                End If
            End If
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on Enter in txtBeforeRecipe but acts only when txtMoveRecipe also holds a number. It
    ''' moves that recipe so it sits just before the recipe now at the typed number. It then saves
    ''' the new order and reloads.
    ''' </summary>
    Private Sub txtBeforeRecipe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBeforeRecipe.KeyDown
        Try
            If txtMoveRecipe.Text <> "" Then
                If e.KeyCode = Keys.Enter Then
                    ' Both numbers are turned into zero-based list indexes.
                    Dim fromPosition As Integer = Integer.Parse(txtMoveRecipe.Text) - 1
                    Dim toPosition As Integer = Integer.Parse(txtBeforeRecipe.Text) - 1
                    If toPosition < 0 OrElse toPosition >= listRecipe.Items.Count Then
                        MessageBox.Show(CStr(toPosition) & " is a invalid number!")
                        txtBeforeRecipe.Text = ""
                        txtBeforeRecipe.Focus()
                        Return
                    End If
                    If fromPosition <> toPosition Then
                        listRecipe.BeginUpdate()
                        ' Moving up: inserting at toPosition pushes the original item from
                        ' fromPosition to fromPosition + 1, so that index is the one removed. For
                        ' example, with a b c d e, moving 4 before 2 means from=3 and to=1.
                        ' Inserting gives a d b c d e, and removing index 4 leaves a d b c e.
                        If fromPosition > toPosition Then
                            listRecipe.Items.Insert(toPosition, listRecipe.Items(fromPosition))
                            listRecipe.Items.RemoveAt(fromPosition + 1)
                        Else
                            listRecipe.Items.Insert(toPosition, listRecipe.Items(fromPosition))
                            listRecipe.Items.RemoveAt(fromPosition)
                        End If
                        listRecipe.EndUpdate()
                        Dim myconnection As New OleDb.OleDbConnection(strConn)
                        Dim mycommand As OleDb.OleDbCommand
                        myconnection.Open()
                        Dim i As Integer
                        Dim MyList As myList
                        ' Every listed recipe gets Sequency = its list index + 1. This makes the
                        ' stored order match the new list exactly, as 1, 2, 3 and so on, which the
                        ' reload's ORDER BY Sequency then shows.
                        For i = 0 To listRecipe.Items.Count - 1
                            MyList = CType(listRecipe.Items.Item(i), myList)
                            Dim sqlstmt As String = "UPDATE CusRecipes SET Sequency=" & i + 1 & " WHERE id=" & MyList.ItemData
                            mycommand = New OleDb.OleDbCommand(sqlstmt, myconnection)
                            mycommand.ExecuteNonQuery()
                        Next
                        myconnection.Close()
                        myconnection = Nothing
                        loadTitle(categoryID)
                        txtBeforeRecipe.Text = ""
                        txtMoveRecipe.Text = ""
                        txtMoveRecipe.Focus()
                    End If
                End If
            End If
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the typed character stands for a real section letter. For example, with the
    ''' filler entry and 4 sections, Items.Count is 5. The highest accepted code is 5 + 63 = 68, the
    ''' letter D. Without the filler entry, 4 sections give 4 + 64 = 68 as well.
    ''' </summary>
    Private Sub txtToSection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToSection.TextChanged
        Try
            If txtToSection.Text <> "" Then
                Dim idx As Integer = Asc(txtToSection.Text.ToUpper.Trim)
                ' The Text Filler entry is no section, so it takes no letter here.
                If idx < 65 OrElse idx > listSection.Items.Count + IIf(g_TextFiller = "Y", 63, 64) Then
                    MessageBox.Show("Invalid section letter.")
                    txtToSection.Text = ""
                    txtToSection.Focus()
                End If
            End If
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves the recipe numbered in txtMoveRecipe into the section named by the letter. That
    ''' recipe goes to the end of the target section's order. The current list is then reloaded, so
    ''' the moved recipe leaves it.
    ''' </summary>
    Private Sub txtToSection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtToSection.KeyDown
        Try
            If txtToSection.Text <> "" Then
                If e.KeyCode = Keys.Enter Then
                    Dim RecNum As Integer = Integer.Parse(txtMoveRecipe.Text) - 1
                    Dim SecNum As Integer
                    Dim Temp As Integer = Asc(txtToSection.Text.ToUpper.Trim)
                    ' With the Text Filler entry at index 0, letter A (65) maps to index 1, the
                    ' first real section. Without it, A maps to index 0. The letter keys on
                    ' listSection count the filler entry as A; the letter check in
                    ' txtToSection_TextChanged does not.
                    Dim SecNumP As Integer = IIf(g_TextFiller = "Y", Temp - 64, Temp - 65)
                    Dim myListR As myList = CType(listRecipe.Items.Item(RecNum), myList)
                    Dim myListS As myList = CType(listSection.Items.Item(SecNumP), myList)
                    Dim MyCommand As OleDb.OleDbCommand
                    Dim myconnection As New OleDb.OleDbConnection(strConn)
                    Dim sqlstmt As String
                    sqlstmt = "SELECT MAX(Sequency) FROM CusRecipes WHERE Category=" & myListS.ItemData
                    MyCommand = New OleDb.OleDbCommand(sqlstmt, myconnection)
                    myconnection.Open()
                    ' A target section with no recipes gives a null MAX, which is treated as 0.
                    ' Otherwise the recipe takes the next number after the highest. For example, a
                    ' MAX of 7 gives the moved recipe Sequency 8.
                    SecNum = IIf(IsDBNull(MyCommand.ExecuteScalar()) = True, 0, MyCommand.ExecuteScalar())
                    sqlstmt = "UPDATE CusRecipes SET Category=" & myListS.ItemData & ",Sequency=" & SecNum + 1 & " WHERE id=" & myListR.ItemData
                    MyCommand = New OleDb.OleDbCommand(sqlstmt, myconnection)
                    MyCommand.ExecuteNonQuery()
                    myconnection.Close()
                    myconnection = Nothing
                    loadTitle(categoryID)
                    txtMoveRecipe.Text = ""
                    txtToSection.Text = ""
                End If
            End If
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the RecipeNotes field of the OPPINQ row whose id is g_bookid into recipeNotes. A null
    ''' field becomes an empty string. The field is reset before the query, so it stays empty if the
    ''' read fails.
    ''' </summary>
    Private Sub CheckNotes()
        recipeNotes = ""

        Try
            Dim myconnection As New OleDb.OleDbConnection(strConn)
            Dim sqlstmt As String = "SELECT RecipeNotes FROM OPPINQ WHERE id=" & g_bookid
            Dim MyCommand As New OleDb.OleDbCommand(sqlstmt, myconnection)
            myconnection.Open()
            recipeNotes = IIf(IsDBNull(MyCommand.ExecuteScalar) = True, "", MyCommand.ExecuteScalar)
            myconnection.Close()
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Returns from the tally panel, or from Panel3, to the list panel, Panel1, which
    ''' listSection_KeyDown requires before it acts.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        Panel2.Visible = False
        Panel3.Visible = False
        Panel1.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the tally panel and rebuilds its counts each time, so they reflect any deletes or
    ''' moves made since.
    ''' </summary>
    Private Sub btnTally_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTally.Click
        Panel1.Visible = False
        Panel2.Visible = True
        Panel3.Visible = False
        loadTally()
    End Sub

    ''' <summary>
    ''' Fills ListView1 with one row per section of the book in CategoryID order. Each row shows the
    ''' section label and its CusRecipes count. A blank row and a TOTAL row holding the sum follow.
    ''' </summary>
    Private Sub loadTally()
        Dim cWait As Cursor = Cursor.Current
        Try
            ListView1.Items.Clear()
            Dim myconnection As New OleDb.OleDbConnection(strConn)
            Dim sqlstmt As String = "SELECT CategoryID, Category, id FROM CusCategory WHERE BookID=" & g_bookid & _
                                    " ORDER BY CategoryID"
            Dim mycommand As New OleDb.OleDbCommand(sqlstmt, myconnection)
            Dim item As ListViewItem
            myconnection.Open()
            Dim myreader As OleDb.OleDbDataReader = mycommand.ExecuteReader()
            Dim RecipeCount As Integer = 0
            If myreader.HasRows Then
                While myreader.Read()
                    item = New ListViewItem()
                    item.Text = myreader(0) & " - " & myreader(1)
                    ' Each count runs on its own connection, opened and closed per section. The
                    ' category reader is still open on the first connection while the counts run.
                    sqlstmt = "SELECT Count(CusRecipes.id) FROM CusRecipes WHERE Category=" & myreader(2)
                    Dim countCommand As OleDb.OleDbCommand
                    Dim newconnection As New OleDb.OleDbConnection(strConn)
                    countCommand = New OleDb.OleDbCommand(sqlstmt, newconnection)
                    newconnection.Open()
                    Dim newcount As Integer = IIf(IsDBNull(countCommand.ExecuteScalar) = True, 0, countCommand.ExecuteScalar)
                    newconnection.Close()
                    item.SubItems.Add(CStr(newcount))
                    ListView1.Items.Add(item)
                    RecipeCount += newcount
                End While
            End If
            myreader.Close()
            myconnection.Close()
            myconnection.Dispose()
            item = New ListViewItem()
            item.Text = ""
            item.SubItems.Add("")
            ListView1.Items.Add(item)
            item = New ListViewItem()
            item.Text = "TOTAL"
            item.SubItems.Add(CStr(RecipeCount))
            ListView1.Items.Add(item)
        Catch
            errHandle()
        End Try
        Cursor.Current = cWait
    End Sub

    ''' <summary>
    ''' After the user confirms, buildTally is called first. The three handlers are then attached to
    ''' a new PrintDocument, and Print runs only if the print dialog also returns OK. Cancelling
    ''' either dialog prints nothing.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim printNow As Integer = MessageBox.Show("A report will now be printed showing the total number of recipes by category." & vbNewLine & _
                           "Click 'OK' to continue, click 'Cancel' to cancel the print request.", _
                           "Report Printing", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        If printNow = DialogResult.OK Then
            Dim cWait As Cursor = Cursor.Current
            Try
                buildTally()
                Dim docPrint As New PrintDocument
                AddHandler docPrint.PrintPage, AddressOf Me.Printtally
                AddHandler docPrint.BeginPrint, AddressOf Me.Preparetally
                AddHandler docPrint.EndPrint, AddressOf Me.Finishedtally

                Dim prdDialog As PrintDialog = New PrintDialog
                prdDialog.Document = docPrint
                Dim rd As DialogResult = prdDialog.ShowDialog
                If rd = DialogResult.OK Then docPrint.Print()
            Catch
                errHandle()
            End Try
            Cursor.Current = cWait
        End If
    End Sub

End Class

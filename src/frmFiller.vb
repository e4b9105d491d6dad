' Edits the TextFiller records of the book in g_bookid one at a time, showing the row at index
' rowID in three text boxes. LoadFiller reads the book's rows ordered by id into tbFiller and
' builds daFiller with generated commands. Every save or delete pushes the table's pending changes
' through daFiller and, except on exit, reloads, so row indexes follow the database order after
' each change. BindingFiller displays rowID, adding and saving a blank row first when rowID is -1
' or past the end. Next, back, delete and exit move rowID or close around these steps.
Imports System.Data.OleDb

Partial Public Class frmFiller

    ''' <summary>
    ''' Rows of the current book; replaced by a new table on each LoadFiller call.
    ''' </summary>
    Private tbFiller As DataTable
    ''' <summary>
    ''' Recreated alongside tbFiller by each LoadFiller; its Update writes back the rows that
    ''' GetChanges returns.
    ''' </summary>
    Private daFiller As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Position in tbFiller.Rows, not the id column; set before the form loads, where -1 or a value
    ''' past the last row makes BindingFiller start a new filler.
    ''' </summary>
    Public rowID As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Loads the book's rows, then shows row rowID; any failure goes to errHandle and the cursor is
    ''' still reset.
    ''' </summary>
    Private Sub frmFiller_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor
        Try
            LoadFiller()
            BindingFiller(rowID)
        Catch
            errHandle()
        End Try
        Cursor.Current = Cursors.Default
        txtTitle.Focus()

    End Sub

    Private Sub LoadFiller()
        Dim cnFiller As New OleDbConnection(strConn)
        ' The ? placeholder is positional, so the single parameter added below fills it; ORDER BY
        ' id keeps row indexes in the same order across reloads.
        Dim strSQL As String = "SELECT id,BookID,Title,Filler,Author FROM TextFiller WHERE BookID=?" & _
                            " ORDER BY id"
        Dim cmdFiller As New OleDbCommand(strSQL, cnFiller)
        cmdFiller.Parameters.Add(New OleDbParameter("BookID", CObj(g_bookid)))
        tbFiller = New DataTable
        daFiller = New OleDbDataAdapter(cmdFiller)
        Dim cbFiller As New OleDbCommandBuilder(daFiller)
        ' Makes the command builder generate its update command from the SELECT's schema now,
        ' before the adapter is used to save.
        cbFiller.GetUpdateCommand()
        daFiller.Fill(tbFiller)

    End Sub

    ''' <summary>
    ''' Shows the row at the rowID field in the text boxes.
    ''' </summary>
    Private Sub BindingFiller(ByVal id As Integer)
        txtTitle.Clear()
        txtContent.Clear()
        txtAuthor.Clear()
        ' A new filler is needed here: a blank row for this book is added, saved and the table
        ' reloaded, then rowID points at the last row. Example: with 2 rows and rowID -1, the
        ' reload gives 3 rows and rowID becomes 2.
        If rowID = -1 OrElse rowID >= tbFiller.Rows.Count Then
            Dim newRow As DataRow = tbFiller.NewRow()
            newRow("BookID") = g_bookid
            newRow("Title") = ""
            newRow("Filler") = ""
            newRow("Author") = ""
            tbFiller.Rows.Add(newRow)
            BindingContext(tbFiller).EndCurrentEdit()
            Dim dt As New DataTable
            ' GetChanges returns only added, modified or deleted rows, or Nothing when there are
            ' none.
            dt = tbFiller.GetChanges()
            If Not dt Is Nothing Then
                daFiller.Update(dt)
            End If
            dt.Dispose()
            LoadFiller()
            rowID = tbFiller.Rows.Count - 1
        End If
        ' The shown number is one-based: rowID 0 displays "Text Filler #1".
        lblCount.Text = "Text Filler #" & CStr(rowID + 1)
        ' Null columns display as empty text.
        txtTitle.Text = IIf(IsDBNull(tbFiller.Rows(rowID).Item("Title")), "", tbFiller.Rows(rowID).Item("Title"))
        txtContent.Text = IIf(IsDBNull(tbFiller.Rows(rowID).Item("Filler")), "", tbFiller.Rows(rowID).Item("Filler"))
        txtAuthor.Text = IIf(IsDBNull(tbFiller.Rows(rowID).Item("Author")), "", tbFiller.Rows(rowID).Item("author"))
    End Sub

    Private Sub frmFiller_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Left and PageUp go back, Right and PageDown go forward, with the same error handling as
        ' the buttons.
        If e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.PageUp Then
            Cursor.Current = Cursors.WaitCursor
            Try
                PreFiller()
            Catch
                errHandle()
            End Try
            Cursor.Current = Cursors.Default
        ElseIf e.KeyCode = Keys.Right OrElse e.KeyCode = Keys.PageDown Then
            Cursor.Current = Cursors.WaitCursor
            Try
                NextFiller()
            Catch
                errHandle()
            End Try
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub NextFiller()
        ' An all-empty filler cannot be advanced past, and a filler needs content before it is
        ' saved; in both cases rowID stays where it is.
        If txtTitle.Text = "" AndAlso txtContent.Text = "" AndAlso txtAuthor.Text = "" Then
            Beep()
            txtTitle.Focus()
            Exit Sub
        ElseIf txtContent.Text = "" Then
            MessageBox.Show("Missing Content")
            txtContent.Focus()
            Exit Sub
        End If

        ' On the last row, moving forward saves it and appends a blank row in the same update.
        ' Example: with 3 rows and rowID 2, the reload gives 4 rows and rowID becomes 3, showing a
        ' blank "#4".
        If rowID = tbFiller.Rows.Count - 1 Then
            tbFiller.Rows(rowID).Item("Title") = txtTitle.Text
            tbFiller.Rows(rowID).Item("Filler") = txtContent.Text
            tbFiller.Rows(rowID).Item("Author") = txtAuthor.Text
            Dim newRow As DataRow = tbFiller.NewRow()
            newRow("BookID") = g_bookid
            newRow("Title") = ""
            newRow("Filler") = ""
            newRow("Author") = ""
            tbFiller.Rows.Add(newRow)
            BindingContext(tbFiller).EndCurrentEdit()
            Dim dt As New DataTable
            dt = tbFiller.GetChanges()
            If Not dt Is Nothing Then
                daFiller.Update(dt)
            End If
            dt.Dispose()
            LoadFiller()
            rowID = tbFiller.Rows.Count - 1
            BindingFiller(rowID)
        Else
            ' Not the last row: save it, reload, and show the next one, e.g. rowID 0 of 3 becomes
            ' 1.
            tbFiller.Rows(rowID).Item("Title") = txtTitle.Text
            tbFiller.Rows(rowID).Item("Filler") = txtContent.Text
            tbFiller.Rows(rowID).Item("Author") = txtAuthor.Text
            BindingContext(tbFiller).EndCurrentEdit()
            Dim dt As New DataTable
            dt = tbFiller.GetChanges()
            If Not dt Is Nothing Then
                daFiller.Update(dt)
            End If
            dt.Dispose()
            LoadFiller()
            rowID += 1
            BindingFiller(rowID)
        End If
        txtTitle.Focus()
    End Sub

    Private Sub PreFiller()
        ' Moving back from an all-empty filler deletes it. If it was the last row, DeleteFiller
        ' steps rowID back; otherwise rowID now points at the row that followed it. If it was the
        ' only row, rowID is -1 and BindingFiller starts a fresh blank filler.
        If txtTitle.Text = "" AndAlso txtContent.Text = "" AndAlso txtAuthor.Text = "" Then
            DeleteFiller()
            BindingFiller(rowID)
            txtTitle.Focus()
        ElseIf txtContent.Text = "" Then
            MessageBox.Show("Missing Content")
            txtContent.Focus()
            Exit Sub
        ElseIf rowID > 0 Then
            ' Back from a filled row saves it and steps one row back; at rowID 0 no branch
            ' applies, so nothing is saved and the view stays.
            tbFiller.Rows(rowID).Item("Title") = txtTitle.Text
            tbFiller.Rows(rowID).Item("Filler") = txtContent.Text
            tbFiller.Rows(rowID).Item("Author") = txtAuthor.Text
            BindingContext(tbFiller).EndCurrentEdit()
            Dim dt As New DataTable
            dt = tbFiller.GetChanges()
            If Not dt Is Nothing Then
                daFiller.Update(dt)
            End If
            dt.Dispose()
            LoadFiller()
            rowID -= 1
            If rowID >= 0 Then
                BindingFiller(rowID)
            End If
            txtTitle.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the shown filler whatever its contents, then shows the row now at rowID, or a fresh
    ''' blank filler if none remain.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            DeleteFiller()
            BindingFiller(rowID)
            txtTitle.Focus()
        Catch
            errHandle()
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Deletes row rowID in the database and reloads the table, so later rows shift down one index.
    ''' </summary>
    Private Sub DeleteFiller()
        tbFiller.Rows(rowID).Delete()
        BindingContext(tbFiller).EndCurrentEdit()
        Dim dt As New DataTable
        dt = tbFiller.GetChanges()
        If Not dt Is Nothing Then
            daFiller.Update(dt)
        End If
        dt.Dispose()
        LoadFiller()
        ' Clamps rowID only when the deleted row was the last. Example: deleting index 2 of 3
        ' leaves 2 rows and rowID 1; deleting the only row leaves rowID -1.
        If rowID = tbFiller.Rows.Count Then
            rowID = tbFiller.Rows.Count - 1
        End If
    End Sub

    Private Sub btnPre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPre.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            PreFiller()
        Catch
            errHandle()
        End Try
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub btnNex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNex.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            NextFiller()
        Catch
            errHandle()
        End Try
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closing on an all-empty filler removes it rather than saving a blank record; missing
        ' content keeps the form open.
        If txtTitle.Text = "" AndAlso txtContent.Text = "" AndAlso txtAuthor.Text = "" Then
            DeleteFiller()
        ElseIf txtContent.Text = "" Then
            MessageBox.Show("Missed Content")
            txtContent.Focus()
            Exit Sub
        Else
            ' Saves without reloading, since the form closes right after.
            tbFiller.Rows(rowID).Item("Title") = txtTitle.Text
            tbFiller.Rows(rowID).Item("Filler") = txtContent.Text
            tbFiller.Rows(rowID).Item("Author") = txtAuthor.Text
            BindingContext(tbFiller).EndCurrentEdit()
            Dim dt As New DataTable
            dt = tbFiller.GetChanges()
            If Not dt Is Nothing Then
                daFiller.Update(dt)
            End If
            dt.Dispose()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs a separate spelling dialog over title, content and author in turn, showing it only when
    ''' Start returns True for that box.
    ''' </summary>
    Private Sub btnSpellChecking_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpellChecking.Click
        Dim SCT As SpellingDialogForm
        Try
            ' Keeping the selection visible while the dialog has focus lets the word being checked
            ' stay highlighted in the box.
            txtTitle.HideSelection = False
            SCT = New SpellingDialogForm
            If SCT.Start(txtTitle) Then
                SCT.ShowDialog()
            End If
            txtTitle.HideSelection = True
            SCT.Dispose()

            txtContent.HideSelection = False
            SCT = New SpellingDialogForm
            If SCT.Start(txtContent) Then
                SCT.ShowDialog()
            End If
            txtContent.HideSelection = True
            SCT.Dispose()

            txtAuthor.HideSelection = False
            SCT = New SpellingDialogForm
            If SCT.Start(txtAuthor) Then
                SCT.ShowDialog()
            End If

            txtAuthor.HideSelection = True
            SCT.Dispose()
        Catch
            errHandle()
        End Try
    End Sub

End Class

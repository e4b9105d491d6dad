' Saves the recipe being edited and provides the editor's helper actions: paging between recipes,
' leaving the editor, choosing a symbol, and inserting special characters. NextRecipe and
' Exit_Click run the same save: the text boxes are written into the tbRecipe row at rowID and,
' when ckMultiPart is checked, into the tbMultipart row at multiID. The changed rows are then
' pushed through daRecipe and daMultipart. The fields rowID, multiID, categoryID and fieldName are
' shared with the rest of the form, and rowID must index tbRecipe before any save. Every save
' commits the bound edit with EndCurrentEdit before calling GetChanges, so text still held by the
' binding is included.
Option Strict Off
Option Explicit On 
Imports System.data.OleDb

Partial Public Class frmRecipe

    ''' <summary>
    ''' Saves the current recipe and moves forward one position. On the last row it also appends a
    ''' blank recipe to the category and lands on it, so paging past the end creates the next entry.
    ''' </summary>
    Private Sub NextRecipe()
        Dim newRow As DataRow
        Dim chgRecipe, chgMulti As DataTable

        ' A form with all seven boxes empty is not saved. The user only hears a beep and rowID
        ' stays where it is.
        If txtTitle.Text = "" And txtSubtitle.Text = "" And txtSubheading.Text = "" _
          And txtIngredients.Text = "" And txtMethod.Text = "" _
          And txtNotes.Text = "" And txtSubmitter.Text = "" Then

            Beep()
            Exit Sub

        End If

        ' A recipe with any content must have a title. Focus returns to the title box so the user
        ' can type it.
        If txtTitle.Text = "" Then
            MessageBox.Show("Missed Title")
            txtTitle.Focus()
            Exit Sub
        End If

        ' This branch is the last row. For example, with 5 rows and rowID 4, the row is saved, a
        ' sixth blank row is added, and rowID becomes the reloaded count minus one.
        If rowID = tbRecipe.Rows.Count - 1 Then

            ' In multipart mode the recipe row keeps only title, subtitle, notes, submitter and
            ' the "Y" flag. Ingredients and method belong to the part row instead.
            If ckMultiPart.Checked = True Then

                tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                tbRecipe.Rows(rowID)("MultiPart") = "Y"

                ' When multiID equals the part count, the editor is on a position past the last
                ' part. For example, with 3 parts and multiID 3 a new part row is created, but
                ' only if subheading, ingredients or method has text.
                If multiID = tbMultipart.Rows.Count Then

                    If txtSubheading.Text <> "" Or txtIngredients.Text <> "" Or txtMethod.Text <> "" Then
                        Dim newRowM As DataRow
                        Dim chgM As DataTable

                        newRowM = tbMultipart.NewRow()
                        newRowM("Subheading") = txtSubheading.Text
                        newRowM("Ingredients") = txtIngredients.Text
                        newRowM("Method") = txtMethod.Text
                        ' The part is tied to its recipe through RecipeID, copied from the current
                        ' recipe row's id.
                        newRowM("RecipeID") = tbRecipe.Rows(rowID)("id")
                        tbMultipart.Rows.Add(newRowM)
                        ' Commits any edit still pending in the bound part row. Without it
                        ' GetChanges could miss the latest typing.
                        BindingContext.Item(tbMultipart).EndCurrentEdit()
                        chgM = New DataTable()
                        ' GetChanges returns only added or modified rows, or Nothing when there
                        ' are none, so Update is skipped in that case. The new empty DataTable on
                        ' the line before is replaced at once.
                        chgM = tbMultipart.GetChanges()
                        If chgM Is Nothing Then
                        Else
                            daMultipart.Update(chgM)
                        End If
                        chgM.Dispose()
                    End If
                Else

                    ' An existing part at multiID is overwritten in place and its RecipeID is
                    ' reasserted.
                    tbMultipart.Rows(multiID)("Subheading") = txtSubheading.Text
                    tbMultipart.Rows(multiID)("Ingredients") = txtIngredients.Text
                    tbMultipart.Rows(multiID)("Method") = txtMethod.Text
                    tbMultipart.Rows(multiID)("RecipeID") = tbRecipe.Rows(rowID)("id")
                    BindingContext.Item(tbMultipart).EndCurrentEdit()
                    chgMulti = New DataTable()
                    chgMulti = tbMultipart.GetChanges()

                    If chgMulti Is Nothing Then

                    Else
                        daMultipart.Update(chgMulti)
                    End If
                    chgMulti.Dispose()

                End If
            Else

                ' Single-part mode stores ingredients and method on the recipe row itself and
                ' flags it "N".
                tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                tbRecipe.Rows(rowID)("Ingredients") = txtIngredients.Text
                tbRecipe.Rows(rowID)("Method") = txtMethod.Text
                tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                tbRecipe.Rows(rowID)("MultiPart") = "N"
                ' Deletes any stored parts of this recipe straight from the database, so a recipe
                ' switched to single-part keeps no parts. The recipe row edits above are sent
                ' later, together with the new row.
                ClearMultipart(tbRecipe.Rows(rowID)("id"))
            End If

            ' The appended row gets the current category, an empty string title rather than null,
            ' and a sequence value from getSequency.
            newRow = tbRecipe.NewRow()
            newRow("Category") = categoryID
            newRow("Title") = ""
            newRow("Sequency") = getSequency(categoryID)
            tbRecipe.Rows.Add(newRow)
            BindingContext.Item(tbRecipe).EndCurrentEdit()
            chgRecipe = New DataTable()
            ' One GetChanges call collects both the edited last row and the appended row, so a
            ' single Update sends them together.
            chgRecipe = tbRecipe.GetChanges()
            If chgRecipe Is Nothing Then

            Else
                daRecipe.Update(chgRecipe)
            End If
            chgRecipe.Dispose()

            ' The table is reloaded before rowID is recomputed, so rowID indexes the reloaded rows
            ' rather than the old ones.
            LoadRecipeDs(categoryID)
            newRecipe = True
            rowID = tbRecipe.Rows.Count - 1
            ' The label shows a 1-based number, so rowID 5 displays as 6.
            lblRecipeNum.Text = rowID + 1
            BindingRecipe(rowID)
        Else

            ' This branch is not the last row. The recipe is saved without appending, then rowID
            ' advances by one.
            If ckMultiPart.Checked = True Then

                If multiID = tbMultipart.Rows.Count Then

                    If txtSubheading.Text <> "" Or txtIngredients.Text <> "" Or txtMethod.Text <> "" Then
                        Dim newRowMT As DataRow
                        Dim chgMT As DataTable

                        newRowMT = tbMultipart.NewRow()
                        newRowMT("Subheading") = txtSubheading.Text
                        newRowMT("Ingredients") = txtIngredients.Text
                        newRowMT("Method") = txtMethod.Text
                        newRowMT("RecipeID") = tbRecipe.Rows(rowID)("id")
                        tbMultipart.Rows.Add(newRowMT)
                        BindingContext.Item(tbMultipart).EndCurrentEdit()
                        chgMT = New DataTable()
                        chgMT = tbMultipart.GetChanges()
                        If chgMT Is Nothing Then
                        Else
                            daMultipart.Update(chgMT)
                        End If
                        chgMT.Dispose()
                    End If
                Else

                    tbMultipart.Rows(multiID)("Subheading") = txtSubheading.Text
                    tbMultipart.Rows(multiID)("Ingredients") = txtIngredients.Text
                    tbMultipart.Rows(multiID)("Method") = txtMethod.Text
                    ' Unlike the last-row branch, an existing part's RecipeID is not rewritten
                    ' here.
                    BindingContext.Item(tbMultipart).EndCurrentEdit()
                    Dim chgMul As New DataTable()
                    chgMul = tbMultipart.GetChanges()
                    If chgMul Is Nothing Then

                    Else
                        daMultipart.Update(chgMul)
                    End If
                    chgMul.Dispose()
                End If

                tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                tbRecipe.Rows(rowID)("MultiPart") = "Y"
                ' In this branch the recipe row is committed and sent separately, after the part
                ' has been saved.
                BindingContext.Item(tbRecipe).EndCurrentEdit()
                Dim chgRs As New DataTable()
                chgRs = tbRecipe.GetChanges()
                If chgRs Is Nothing Then
                Else
                    daRecipe.Update(chgRs)
                End If
                chgRs.Dispose()
            Else

                tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                tbRecipe.Rows(rowID)("Ingredients") = txtIngredients.Text
                tbRecipe.Rows(rowID)("Method") = txtMethod.Text
                tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                tbRecipe.Rows(rowID)("MultiPart") = "N"
                BindingContext.Item(tbRecipe).EndCurrentEdit()
                chgRecipe = New DataTable()
                chgRecipe = tbRecipe.GetChanges()
                If chgRecipe Is Nothing Then
                Else
                    daRecipe.Update(chgRecipe)
                End If
                chgRecipe.Dispose()
                ' Here stored parts are removed after the recipe row update, whereas the last-row
                ' branch removes them first.
                ClearMultipart(tbRecipe.Rows(rowID)("id"))
            End If

            ' After the reload the next position is bound. For example, rowID 2 becomes 3.
            LoadRecipeDs(categoryID)
            rowID = rowID + 1
            BindingRecipe(rowID)

        End If

    End Sub

    ''' <summary>
    ''' Removes every row of CusRecipeTemp whose RecipeID matches id, by running a command directly
    ''' on a new connection. tbMultipart in memory is left unchanged.
    ''' </summary>
    Private Sub ClearMultipart(ByVal id As Integer)
        Dim conn As New OleDbConnection(strConn)
        Dim cmd As OleDbCommand
        Dim sSql As Object

        ' OleDb binds "?" placeholders by position, so the single parameter added below fills it
        ' whatever its name.
        sSql = "DELETE FROM CusRecipeTemp WHERE RecipeID=?"
        cmd = New OleDbCommand(sSql, conn)
        cmd.Parameters.Add("@RecipeID", OleDbType.Integer).Value = id
        ' Open is outside the Try, so a failed open throws before the Finally. Once open, the
        ' connection is closed even if the delete throws.
        conn.Open()
        Try
            cmd.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' PageUp saves and steps back through PreRecipe, and PageDown saves and steps forward through
    ''' NextRecipe. Each runs under a wait cursor, with errors passed to errHandle.
    ''' </summary>
    Private Sub frmRecipe_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim oldCursor As Cursor
        If e.KeyCode = Keys.PageUp Then

            oldCursor = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Try
                PreRecipe()
            Catch
                errHandle()
            End Try
            ' The cursor is restored and the title box focused with no selection whether or not
            ' the move failed.
            System.Windows.Forms.Cursor.Current = oldCursor
            txtTitle.Focus()
            txtTitle.SelectionLength = 0
        ElseIf e.KeyCode = Keys.PageDown Then

            oldCursor = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Try
                NextRecipe()
            Catch
                errHandle()
            End Try
            System.Windows.Forms.Cursor.Current = oldCursor
            txtTitle.Focus()
            txtTitle.SelectionLength = 0

        End If
    End Sub
    ''' <summary>
    ''' Checking the box shows the parts panel, loads the parts of the current recipe and binds part
    ''' 0. Unchecking only hides the panel and clears the subheading. Stored parts stay until a save
    ''' with the box unchecked calls ClearMultipart.
    ''' </summary>
    Private Sub ckMultiPart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckMultiPart.CheckedChanged
        Dim oldCursor As Cursor

        oldCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try

            If ckMultiPart.Checked = True Then

                plMultipart.Visible = True
                ' The current recipe's id is read from tbRecipe at rowID, so rowID must already
                ' point at a valid row when the box changes.
                LoadMultiPart(tbRecipe.Rows(rowID)("id"))
                multiID = 0
                BindingMultipart(multiID)

            Else
                txtSubheading.Text = ""
                plMultipart.Visible = False

            End If

        Catch
            errHandle()

        End Try
        System.Windows.Forms.Cursor.Current = oldCursor
    End Sub

    ''' <summary>
    ''' Saves the current recipe like NextRecipe, but appends no new row. It then calls
    ''' DeleteEmptyTitle and returns to the section list on Panel1.
    ''' </summary>
    Private Sub Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim oldCursor As Cursor

        oldCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            ' An entirely empty form is not saved. The editor still runs DeleteEmptyTitle and
            ' returns to the section list.
            If txtTitle.Text = "" And txtSubtitle.Text = "" And txtSubheading.Text = "" _
              And txtIngredients.Text = "" And txtMethod.Text = "" _
              And txtNotes.Text = "" And txtSubmitter.Text = "" Then

                DeleteEmptyTitle()
                Panel1.Visible = True
                Panel2.Visible = False
                Panel3.Visible = False
                loadSection()
                listSection.SelectedIndex = 0
                Exit Sub

            End If

            If txtTitle.Text = "" Then
                MessageBox.Show("Missed Title")
                txtTitle.Focus()
                Exit Sub
            End If

            ' On the last row both modes fall through to a single recipe commit and Update after
            ' the inner branch.
            If rowID = tbRecipe.Rows.Count - 1 Then

                If ckMultiPart.Checked = True Then

                    tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                    tbRecipe.Rows(rowID)("MultiPart") = "Y"

                    If multiID = tbMultipart.Rows.Count Then

                        If txtSubheading.Text <> "" Or txtIngredients.Text <> "" Or txtMethod.Text <> "" Then
                            Dim newRowM As DataRow
                            Dim chgM As DataTable

                            newRowM = tbMultipart.NewRow()
                            newRowM("Subheading") = txtSubheading.Text
                            newRowM("Ingredients") = txtIngredients.Text
                            newRowM("Method") = txtMethod.Text
                            newRowM("RecipeID") = tbRecipe.Rows(rowID)("id")
                            tbMultipart.Rows.Add(newRowM)
                            BindingContext.Item(tbMultipart).EndCurrentEdit()
                            chgM = New DataTable()
                            chgM = tbMultipart.GetChanges()
                            If chgM Is Nothing Then
                            Else
                                daMultipart.Update(chgM)
                            End If
                            chgM.Dispose()
                        End If
                    Else

                        tbMultipart.Rows(multiID)("Subheading") = txtSubheading.Text
                        tbMultipart.Rows(multiID)("Ingredients") = txtIngredients.Text
                        tbMultipart.Rows(multiID)("Method") = txtMethod.Text
                        tbMultipart.Rows(multiID)("RecipeID") = tbRecipe.Rows(rowID)("id")
                        BindingContext.Item(tbMultipart).EndCurrentEdit()
                        Dim chgMul As New DataTable()
                        chgMul = tbMultipart.GetChanges()
                        If chgMul Is Nothing Then

                        Else
                            daMultipart.Update(chgMul)
                        End If
                        chgMul.Dispose()
                    End If
                Else

                    tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID)("Ingredients") = txtIngredients.Text
                    tbRecipe.Rows(rowID)("Method") = txtMethod.Text
                    tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                    tbRecipe.Rows(rowID)("MultiPart") = "N"
                    ' In single-part mode stored parts are deleted before the recipe row itself is
                    ' sent.
                    ClearMultipart(tbRecipe.Rows(rowID)("id"))

                End If
                BindingContext.Item(tbRecipe).EndCurrentEdit()
                Dim chgRd As New DataTable()
                chgRd = tbRecipe.GetChanges()
                If chgRd Is Nothing Then
                Else
                    daRecipe.Update(chgRd)
                End If
                chgRd.Dispose()

            Else

                ' Not the last row: the same part and recipe saves as in NextRecipe, with no move
                ' afterwards.
                If ckMultiPart.Checked = True Then

                    If multiID = tbMultipart.Rows.Count Then

                        If txtSubheading.Text <> "" Or txtIngredients.Text <> "" Or txtMethod.Text <> "" Then
                            Dim newRowMT As DataRow
                            Dim chgMT As DataTable

                            newRowMT = tbMultipart.NewRow()
                            newRowMT("Subheading") = txtSubheading.Text
                            newRowMT("Ingredients") = txtIngredients.Text
                            newRowMT("Method") = txtMethod.Text
                            newRowMT("RecipeID") = tbRecipe.Rows(rowID)("id")
                            tbMultipart.Rows.Add(newRowMT)
                            BindingContext.Item(tbMultipart).EndCurrentEdit()
                            chgMT = New DataTable()
                            chgMT = tbMultipart.GetChanges()
                            If chgMT Is Nothing Then
                            Else
                                daMultipart.Update(chgMT)
                            End If
                            chgMT.Dispose()
                        End If
                    Else

                        tbMultipart.Rows(multiID)("Subheading") = txtSubheading.Text
                        tbMultipart.Rows(multiID)("Ingredients") = txtIngredients.Text
                        tbMultipart.Rows(multiID)("Method") = txtMethod.Text
                        BindingContext.Item(tbMultipart).EndCurrentEdit()
                        Dim chgMul As New DataTable()
                        chgMul = tbMultipart.GetChanges()
                        If chgMul Is Nothing Then

                        Else
                            daMultipart.Update(chgMul)
                        End If
                        chgMul.Dispose()
                    End If

                    tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                    tbRecipe.Rows(rowID)("MultiPart") = "Y"
                    BindingContext.Item(tbRecipe).EndCurrentEdit()
                    Dim chgRd As New DataTable()
                    chgRd = tbRecipe.GetChanges()
                    If chgRd Is Nothing Then
                    Else
                        daRecipe.Update(chgRd)
                    End If
                    chgRd.Dispose()
                Else

                    tbRecipe.Rows(rowID)("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID)("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID)("Ingredients") = txtIngredients.Text
                    tbRecipe.Rows(rowID)("Method") = txtMethod.Text
                    tbRecipe.Rows(rowID)("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID)("Submitter") = txtSubmitter.Text
                    tbRecipe.Rows(rowID)("MultiPart") = "N"
                    BindingContext.Item(tbRecipe).EndCurrentEdit()
                    Dim chgRc2 As New DataTable()
                    chgRc2 = tbRecipe.GetChanges()
                    If chgRc2 Is Nothing Then
                    Else
                        daRecipe.Update(chgRc2)
                    End If
                    chgRc2.Dispose()
                    ClearMultipart(tbRecipe.Rows(rowID)("id"))
                End If
            End If

            ' Run after the save so the leaving step sees the stored data. Panel1 becomes the only
            ' visible panel and the first section is selected.
            DeleteEmptyTitle()
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            loadSection()
            listSection.SelectedIndex = 0

        Catch
            errHandle()

            ' After an error the editor is still left for the section list, so a failed save does
            ' not keep the user on Panel2 or Panel3.
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
            loadSection()
            listSection.SelectedIndex = 0

        End Try
        System.Windows.Forms.Cursor.Current = oldCursor
    End Sub

    ''' <summary>
    ''' Opens the symbol picker for the current recipe, after recording its id in recipeID. The
    ''' choice is applied only when the picker reports SelectedSymbol.
    ''' </summary>
    Private Sub Symbol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim symbolForm As frmSymbol
        Dim oldCursor As Cursor

        oldCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            recipeID = tbRecipe.Rows(rowID)("id")


            symbolForm = New frmSymbol()
            symbolForm.ShowDialog()

            If symbolForm.SelectedSymbol = True Then
                If symbolForm.symbolID <> "" Then
                    ' A non-empty symbolID loads the bitmap named "FCSYM" plus the id plus ".bmp"
                    ' from the application's startup folder. An empty id clears the picture.
                    pbSymbol.Image = System.Drawing.Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "FCSYM" & symbolForm.symbolID & ".bmp"))
                Else
                    pbSymbol.Image = Nothing
                End If
                ' The choice is written only to the in-memory row. It reaches the database at the
                ' next save, through GetChanges and daRecipe.Update.
                tbRecipe.Rows(rowID)("Symbol") = symbolForm.symbolID
            End If


            symbolForm.Dispose()

        Catch
            errHandle()

        End Try
        System.Windows.Forms.Cursor.Current = oldCursor

    End Sub

    ''' <summary>
    ''' Shows the abbreviation dialog modally, then calls LocateCursor to return the caret.
    ''' </summary>
    Private Sub btnAbbrev_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles btnAbbrev.Click

        Dim abbrevForm As frmAbbrev
        Dim oldCursor As Cursor

        oldCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try

            abbrevForm = New frmAbbrev()
            abbrevForm.ShowDialog()
            abbrevForm.Dispose()
            LocateCursor()

        Catch
            errHandle()
        End Try

    End Sub
    ''' <summary>
    ''' The chosen code is read from intSpChr before the dialog is disposed. A value of 0 or less
    ''' means nothing is inserted.
    ''' </summary>
    Private Sub SpeChar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim spCharForm As frmSpChar
        Dim intSpChar As Integer

        Try

            spCharForm = New frmSpChar()
            spCharForm.ShowDialog()
            intSpChar = spCharForm.intSpChr
            spCharForm.Dispose()
            ' LocateCursor runs before the insert, which then uses the caret position of the box
            ' named in fieldName.
            LocateCursor()

            If intSpChar > 0 Then
                AddSpChar(intSpChar)
            End If

        Catch
            errHandle()
        End Try
    End Sub
    ''' <summary>
    ''' Inserts the character for intSP at the caret of the text box whose name is in fieldName. If
    ''' the name matches none of the six boxes, nothing changes.
    ''' </summary>
    Private Sub AddSpChar(ByVal intSP As Integer)
        Dim cursorPos As Integer
        Dim strPre As String
        Dim strPost As String

        If fieldName = "txtIngredients" Then

            cursorPos = txtIngredients.SelectionStart
            ' The text is split at the caret and the character placed between the halves. For
            ' example, "abcd" with SelectionStart 2 becomes "ab" plus the character plus "cd", and
            ' the caret moves to 3. Selected text is kept, not replaced.
            strPre = txtIngredients.Text.Substring(0, cursorPos)
            strPost = txtIngredients.Text.Substring(cursorPos)
            txtIngredients.Text = strPre & Chr(intSP) & strPost
            txtIngredients.SelectionStart = cursorPos + 1
            txtIngredients.SelectionLength = 0

        ElseIf fieldName = "txtMethod" Then

            cursorPos = txtMethod.SelectionStart
            strPre = txtMethod.Text.Substring(0, cursorPos)
            strPost = txtMethod.Text.Substring(cursorPos)
            txtMethod.Text = strPre & Chr(intSP) & strPost
            txtMethod.SelectionStart = cursorPos + 1
            txtMethod.SelectionLength = 0

        ElseIf fieldName = "txtSubheading" Then

            cursorPos = txtSubheading.SelectionStart
            strPre = txtSubheading.Text.Substring(0, cursorPos)
            strPost = txtSubheading.Text.Substring(cursorPos)
            txtSubheading.Text = strPre & Chr(intSP) & strPost
            txtSubheading.SelectionStart = cursorPos + 1
            txtSubheading.SelectionLength = 0

        ElseIf fieldName = "txtSubtitle" Then

            cursorPos = txtSubtitle.SelectionStart
            strPre = txtSubtitle.Text.Substring(0, cursorPos)
            strPost = txtSubtitle.Text.Substring(cursorPos)
            txtSubtitle.Text = strPre & Chr(intSP) & strPost
            txtSubtitle.SelectionStart = cursorPos + 1
            txtSubtitle.SelectionLength = 0

        ElseIf fieldName = "txtTitle" Then

            cursorPos = txtTitle.SelectionStart
            strPre = txtTitle.Text.Substring(0, cursorPos)
            strPost = txtTitle.Text.Substring(cursorPos)
            txtTitle.Text = strPre & Chr(intSP) & strPost
            txtTitle.SelectionStart = cursorPos + 1
            txtTitle.SelectionLength = 0

        ElseIf fieldName = "txtSubmitter" Then

            cursorPos = txtSubmitter.SelectionStart
            strPre = txtSubmitter.Text.Substring(0, cursorPos)
            strPost = txtSubmitter.Text.Substring(cursorPos)
            txtSubmitter.Text = strPre & Chr(intSP) & strPost
            txtSubmitter.SelectionStart = cursorPos + 1
            txtSubmitter.SelectionLength = 0

        End If
    End Sub
    ''' <summary>
    ''' When a recipe is picked from the dialog, multipart mode is switched off first. That raises
    ''' ckMultiPart_CheckedChanged if the box was checked. AddRecPad then receives the dialog's
    ''' hasMultiPart value.
    ''' </summary>
    Private Sub Recpad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecpad.Click

        Dim recpadForm As frmRecpad

        Try

            recpadForm = New frmRecpad()
            recpadForm.ShowDialog()
            If recpadForm.SelRecipe = True Then
                ckMultiPart.Checked = False
                AddRecPad(recpadForm.hasMultiPart)
                ' Focus returns to the title box with no selection, only when a recipe was picked.
                txtTitle.Focus()
                txtTitle.SelectionLength = 0
            End If
            recpadForm.Dispose()

        Catch
            errHandle()
        End Try

    End Sub

End Class

' Moves the recipe form between the parts of a multi-part recipe and between recipes, saving
' whatever is in the text boxes before each move. Two indexes are shared: multiID points into
' tbMultipart, where multiID equal to Rows.Count means the boxes hold a part not yet added, and
' rowID points into tbRecipe. Saves follow one pattern: copy box text into a DataRow, call
' EndCurrentEdit, pass GetChanges to the data adapter, and then usually reload with LoadMultiPart
' or LoadRecipeDs. Each button handler runs its worker under a wait cursor, sends any exception to
' errHandle, and then puts focus back on the first text box.
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing
Partial Public Class frmRecipe

#Region "Binding Multi-part"
    ''' <summary>
    ''' Shows part mID in the subheading, ingredients and method boxes. If the recipe has no parts
    ''' yet, it first creates one from the boxes, saves it and reloads the parts, so a recipe that
    ''' is just switched to multi-part begins with a first part. Otherwise it copies row mID into
    ''' the boxes.
    ''' </summary>
    Private Sub BindingMultipart(ByVal mID As Integer)
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            If tbMultipart.Rows.Count = 0 Then
                Dim myRow As DataRow = tbMultipart.NewRow
                myRow("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                ' An empty box falls back to the recipe row's own Ingredients or Method, so text
                ' from a single-part recipe becomes the first part.
                myRow("Ingredients") = IIf(txtIngredients.Text = "", tbRecipe.Rows(rowID).Item("Ingredients"), txtIngredients.Text)
                myRow("Method") = IIf(txtMethod.Text = "", tbRecipe.Rows(rowID).Item("Method"), txtMethod.Text)
                tbMultipart.Rows.Add(myRow)

                Dim insert As New DataTable
                ' GetChanges returns only added or modified rows, or Nothing when there are none,
                ' so the adapter sends just the new row.
                insert = tbMultipart.GetChanges
                If Not insert Is Nothing Then
                    daMultipart.Update(insert)
                End If
                insert.Dispose()

                ' Reloads the parts for this recipe's id, so the table matches what the insert
                ' saved.
                LoadMultiPart(tbRecipe.Rows(rowID).Item("id"))
            Else
                ' DBNull columns are shown as empty strings, because a Nothing value cannot be put
                ' into a text box.
                txtSubheading.Text = IIf(IsDBNull(tbMultipart.Rows(mID).Item("Subheading")), "", tbMultipart.Rows(mID).Item("Subheading"))
                txtIngredients.Text = IIf(IsDBNull(tbMultipart.Rows(mID).Item("Ingredients")), "", tbMultipart.Rows(mID).Item("Ingredients"))
                txtMethod.Text = IIf(IsDBNull(tbMultipart.Rows(mID).Item("Method")), "", tbMultipart.Rows(mID).Item("Method"))
            End If
            ' The label is 1-based. For example, mID 0 shows "1".
            lblMultiNum.Text = mID + 1
        Catch
            ' Any failure goes to errHandle. The cursor is restored after the Try block in both
            ' cases.
            errHandle()
        End Try
        Cursor.Current = oldCursor
    End Sub

#End Region

#Region "Previous Part"
    ''' <summary>
    ''' Runs PrePart. Afterwards it focuses the subheading with no text selected, so typing does not
    ''' replace its content.
    ''' </summary>
    Private Sub btnPrepart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrepart.Click
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            PrePart()
        Catch
            errHandle()
        End Try
        Cursor.Current = oldCursor

        txtSubheading.Focus()
        txtSubheading.SelectionLength = 0
    End Sub
    ''' <summary>
    ''' Saves the displayed part, then steps back one part. Example: with 3 rows and multiID 3,
    ''' typed text is added as row 3 and saved, multiID becomes 2, and row 2 is shown.
    ''' </summary>
    Private Sub PrePart()
        ' The boxes hold a part not yet in the table. It is inserted only if at least one box has
        ' text, so a blank new part is dropped.
        If multiID = tbMultipart.Rows.Count Then
            If txtSubheading.Text <> "" Or txtIngredients.Text <> "" Or txtMethod.Text <> "" Then
                ' add new part
                Dim myRow As DataRow = tbMultipart.NewRow
                myRow("Subheading") = txtSubheading.Text
                myRow("Ingredients") = txtIngredients.Text
                myRow("Method") = txtMethod.Text
                myRow("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                tbMultipart.Rows.Add(myRow)
                ' Commits any pending bound edit on tbMultipart, so GetChanges sees the new row.
                BindingContext(tbMultipart).EndCurrentEdit()

                ' save new part to multi-parts table
                Dim insert As New DataTable
                insert = tbMultipart.GetChanges
                If Not insert Is Nothing Then
                    daMultipart.Update(insert)
                End If
                insert.Dispose()
                LoadMultiPart(tbRecipe.Rows(rowID).Item("id"))
            End If
        Else
            ' save current part
            tbMultipart.Rows(multiID).Item("Subheading") = txtSubheading.Text
            tbMultipart.Rows(multiID).Item("Ingredients") = txtIngredients.Text
            tbMultipart.Rows(multiID).Item("Method") = txtMethod.Text

            BindingContext(tbMultipart).EndCurrentEdit()

            ' save old part to multi-part table
            Dim update As New DataTable
            update = tbMultipart.GetChanges
            If Not update Is Nothing Then
                daMultipart.Update(update)
            End If
            update.Dispose()
        End If

        ' At the first part there is nowhere to go back to, so it beeps and leaves the index
        ' unchanged.
        If multiID <= 0 Then
            Beep()
        Else
            multiID -= 1
            BindingMultipart(multiID)
        End If
    End Sub
#End Region

#Region "Next Part"
    Private Sub btnNextpart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextpart.Click
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            NextPart()
        Catch
            errHandle()
        End Try
        Cursor.Current = oldCursor

        txtSubheading.Focus()
        txtSubheading.SelectionLength = 0
    End Sub
    ''' <summary>
    ''' Saves the displayed part and advances. If all three boxes are empty it beeps and saves
    ''' nothing. Otherwise the case depends on where multiID sits relative to the row count.
    ''' </summary>
    Private Sub NextPart()
        ' ensure there is cached data to be saved
        If txtSubheading.Text <> "" Or txtIngredients.Text <> "" Or txtMethod.Text <> "" Then
            ' This is an existing part that is not the last one, so it is updated and the next
            ' stored part is shown.
            If multiID < (tbMultipart.Rows.Count - 1) Then
                ' save current part where already have data
                tbMultipart.Rows(multiID).Item("Subheading") = txtSubheading.Text
                tbMultipart.Rows(multiID).Item("Ingredients") = txtIngredients.Text
                tbMultipart.Rows(multiID).Item("Method") = txtMethod.Text

                BindingContext(tbMultipart).EndCurrentEdit()

                ' save existed part to multi-part table
                Dim update As New DataTable
                update = tbMultipart.GetChanges
                If Not update Is Nothing Then
                    daMultipart.Update(update)
                End If
                update.Dispose()
                ' Marks every row unchanged, so later GetChanges calls do not send this update
                ' again.
                tbMultipart.AcceptChanges()

                multiID += 1
                BindingMultipart(multiID)
            ElseIf multiID = (tbMultipart.Rows.Count - 1) Then
                ' save current part which is new
                tbMultipart.Rows(multiID).Item("Subheading") = txtSubheading.Text
                tbMultipart.Rows(multiID).Item("Ingredients") = txtIngredients.Text
                tbMultipart.Rows(multiID).Item("Method") = txtMethod.Text

                BindingContext(tbMultipart).EndCurrentEdit()

                ' save existing part to multi-part table
                Dim update As New DataTable
                update = tbMultipart.GetChanges
                If Not update Is Nothing Then
                    daMultipart.Update(update)
                End If
                update.Dispose()

                LoadMultiPart(tbRecipe.Rows(rowID).Item("id"))

                multiID += 1
                ' The label is set directly because there is no row at the new multiID for
                ' BindingMultipart to show.
                lblMultiNum.Text = multiID + 1

                txtSubheading.Text = ""
                txtIngredients.Text = ""
                txtMethod.Text = ""
            ElseIf multiID = tbMultipart.Rows.Count Then
                ' On a duplicate, the message is shown and nothing is saved. multiID stays the
                ' same, so the text stays in the boxes.
                If DuplicateMultipart(txtSubheading.Text, txtIngredients.Text, txtMethod.Text) Then
                    MsgBox("There is a duplicate part in this receipt.")
                    Exit Sub
                End If
                ' add new part
                Dim myRow As DataRow = tbMultipart.NewRow
                myRow("Subheading") = txtSubheading.Text
                myRow("Ingredients") = txtIngredients.Text
                myRow("Method") = txtMethod.Text
                myRow("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                tbMultipart.Rows.Add(myRow)
                BindingContext(tbMultipart).EndCurrentEdit()

                ' save new part to multi-part table
                Dim insert As New DataTable
                insert = tbMultipart.GetChanges
                If Not insert Is Nothing Then
                    daMultipart.Update(insert)
                End If
                insert.Dispose()

                LoadMultiPart(tbRecipe.Rows(rowID).Item("id"))

                multiID += 1
                lblMultiNum.Text = multiID + 1

                txtSubheading.Text = ""
                txtIngredients.Text = ""
                txtMethod.Text = ""
            End If
        Else
            ' nothing entered for this part
            Beep()
            Exit Sub
        End If
    End Sub
    'check whether there is duplicate part;
    ' will return true when duplicate found.
    Private Function DuplicateMultipart(ByVal subheading As String, ByVal ingredients As String, ByVal method As String) As Boolean
        ' Returns True when any stored part has the same subheading, ingredients and method. The
        ' match is exact and case-sensitive, and DBNull compares as an empty string through
        ' ToString. An empty table returns False.
        Dim duplicate As Boolean = False

        For i As Integer = 0 To tbMultipart.Rows.Count - 1
            If tbMultipart.Rows(i).Item("subheading").ToString() = subheading AndAlso _
            tbMultipart.Rows(i).Item("ingredients").ToString() = ingredients AndAlso _
            tbMultipart.Rows(i).Item("method").ToString() = method Then
                duplicate = True
                ' The first match is enough, so the loop stops early.
                Exit For
            End If
        Next

        Return duplicate
    End Function
#End Region

#Region "Previous Recipe"
    ''' <summary>
    ''' Runs PreRecipe, then focuses the title with no selection.
    ''' </summary>
    Private Sub btnPreRecipe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreRecipe.Click
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            PreRecipe()
        Catch
            errHandle()
        End Try
        Cursor.Current = oldCursor

        txtTitle.Focus()
        txtTitle.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Saves the current recipe, then steps back one recipe. On the last row it saves only if some
    ''' field has text, and only if a title is given. On other rows it always saves. If the
    ''' multi-part box is checked, the current part is saved first and the recipe row is flagged
    ''' "Y". If it is unchecked, ingredients and method go on the recipe row, it is flagged "N", and
    ''' its parts are cleared.
    ''' </summary>
    Private Sub PreRecipe()
        ' The last row gets a separate branch with a blank check and a title check, so an
        ' untouched last record is not saved.
        If rowID = tbRecipe.Rows.Count - 1 Then
            If txtTitle.Text <> "" Or txtSubtitle.Text <> "" Or _
            txtSubheading.Text <> "" Or _
            txtIngredients.Text <> "" Or _
            txtMethod.Text <> "" Or _
            txtNotes.Text <> "" Or _
                txtSubmitter.Text <> "" Then
                ' A missing title stops the routine before anything is saved or moved, and puts
                ' focus on the title box.
                If txtTitle.Text = "" Then
                    MessageBox.Show("Missed Title")
                    txtTitle.Focus()
                    Exit Sub
                End If

                If ckMultiPart.Checked Then
                    ' This follows the same part-saving rules as PrePart: a pending new part is
                    ' inserted if it has text, and otherwise the current row is updated.
                    If multiID = tbMultipart.Rows.Count Then
                        ' add new part
                        If txtSubheading.Text <> "" Or _
                        txtIngredients.Text <> "" Or _
                        txtMethod.Text <> "" Then
                            Dim myRow As DataRow = tbMultipart.NewRow
                            myRow("Subheading") = txtSubheading.Text
                            myRow("Ingredients") = txtIngredients.Text
                            myRow("Method") = txtMethod.Text
                            myRow("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                            tbMultipart.Rows.Add(myRow)
                            BindingContext(tbMultipart).EndCurrentEdit()

                            ' save new part to multi-parts table
                            Dim insert As New DataTable
                            insert = tbMultipart.GetChanges
                            If Not insert Is Nothing Then
                                daMultipart.Update(insert)
                            End If
                            insert.Dispose()
                        End If
                    Else
                        ' save current part     
                        tbMultipart.Rows(multiID).Item("Subheading") = txtSubheading.Text
                        tbMultipart.Rows(multiID).Item("Ingredients") = txtIngredients.Text
                        tbMultipart.Rows(multiID).Item("Method") = txtMethod.Text

                        BindingContext(tbMultipart).EndCurrentEdit()

                        ' save old part to multi-parts table
                        Dim update As New DataTable
                        update = tbMultipart.GetChanges
                        If Not update Is Nothing Then
                            daMultipart.Update(update)
                        End If
                        update.Dispose()
                    End If

                    ' Titles are stored in uppercase. For a multi-part recipe, Ingredients and
                    ' Method are not written to the recipe row, because they live in the parts.
                    tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                    ' "Y" marks a recipe whose content is stored in tbMultipart.
                    tbRecipe.Rows(rowID).Item("MultiPart") = "Y"

                    Me.BindingContext(tbRecipe).EndCurrentEdit()

                    Dim updateRecipe As New DataTable
                    updateRecipe = tbRecipe.GetChanges
                    If Not updateRecipe Is Nothing Then
                        daRecipe.Update(updateRecipe)
                    End If
                    updateRecipe.Dispose()
                Else
                    tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                    tbRecipe.Rows(rowID).Item("MultiPart") = "N"
                    ' For a single-part recipe, the boxes' ingredients and method are kept on the
                    ' recipe row itself.
                    tbRecipe.Rows(rowID).Item("Ingredients") = txtIngredients.Text
                    tbRecipe.Rows(rowID).Item("Method") = txtMethod.Text

                    BindingContext(tbRecipe).EndCurrentEdit()

                    Dim update As New DataTable
                    update = tbRecipe.GetChanges
                    If Not update Is Nothing Then
                        daRecipe.Update(update)
                    End If
                    update.Dispose()

                    ' clear up old multiparts table
                    ClearMultipart(tbRecipe.Rows(rowID).Item("id"))
                End If

                ' Reloads the recipes for the current category after the save. rowID is then used
                ' as an index into the reloaded table.
                LoadRecipeDs(categoryID)
            End If
        Else
            ' This branch handles a row that is not the last one. It saves the same way, but
            ' without the blank check or the title check.
            If ckMultiPart.Checked Then
                If multiID = tbMultipart.Rows.Count Then
                    ' add new part
                    If txtSubheading.Text <> "" Or _
                    txtIngredients.Text <> "" Or _
                    txtMethod.Text <> "" Then
                        Dim myRow As DataRow = tbMultipart.NewRow
                        myRow("Subheading") = txtSubheading.Text
                        myRow("Ingredients") = txtIngredients.Text
                        myRow("Method") = txtMethod.Text
                        myRow("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                        tbMultipart.Rows.Add(myRow)
                        BindingContext(tbMultipart).EndCurrentEdit()

                        ' save new part to multi-parts table
                        Dim insert As New DataTable
                        insert = tbMultipart.GetChanges
                        If Not insert Is Nothing Then
                            daMultipart.Update(insert)
                        End If
                        insert.Dispose()
                    End If
                Else
                    ' save current part     
                    tbMultipart.Rows(multiID).Item("Subheading") = txtSubheading.Text
                    tbMultipart.Rows(multiID).Item("Ingredients") = txtIngredients.Text
                    tbMultipart.Rows(multiID).Item("Method") = txtMethod.Text

                    BindingContext(tbMultipart).EndCurrentEdit()

                    ' save old part to multi-parts table
                    Dim update As New DataTable
                    update = tbMultipart.GetChanges
                    If Not update Is Nothing Then
                        daMultipart.Update(update)
                    End If
                    update.Dispose()
                End If

                tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                tbRecipe.Rows(rowID).Item("MultiPart") = "Y"

                Me.BindingContext(tbRecipe).EndCurrentEdit()

                Dim updateRecipe As New DataTable
                updateRecipe = tbRecipe.GetChanges
                If Not updateRecipe Is Nothing Then
                    daRecipe.Update(updateRecipe)
                End If
                updateRecipe.Dispose()
            Else
                tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                ' A single-part recipe keeps its ingredients and method on the recipe row. Any
                ' stored parts for its id are then cleared, so the "N" flag and the parts table
                ' agree.
                tbRecipe.Rows(rowID).Item("Ingredients") = txtIngredients.Text
                tbRecipe.Rows(rowID).Item("Method") = txtMethod.Text
                tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                tbRecipe.Rows(rowID).Item("MultiPart") = "N"

                Me.BindingContext(tbRecipe).EndCurrentEdit()

                Dim update As New DataTable
                update = tbRecipe.GetChanges
                If Not update Is Nothing Then
                    daRecipe.Update(update)
                End If
                update.Dispose()

                ' clear up old multiparts table
                ClearMultipart(tbRecipe.Rows(rowID).Item("id"))
            End If

            LoadRecipeDs(categoryID)
        End If

        ' At the first recipe it beeps and stays. Otherwise BindingRecipe shows the previous row.
        If rowID <= 0 Then
            Beep()
        Else
            rowID -= 1
            BindingRecipe(rowID)
        End If
    End Sub
#End Region

#Region "NextRecipe"
    ''' <summary>
    ''' Runs NextRecipe under a wait cursor with errors sent to errHandle, then focuses the title
    ''' with no text selected.
    ''' </summary>
    Private Sub btnNexRecipe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNexRecipe.Click
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            NextRecipe()
        Catch
            errHandle()
        End Try
        Cursor.Current = oldCursor

        txtTitle.Focus()
        txtTitle.SelectionLength = 0
    End Sub
#End Region


End Class

' Builds preview output from the recipe editor's fields and writes those fields back into the
' recipe tables. PrepareRecipe gathers text from the text boxes and from tbMultipart into a tagged
' string array. It passes that array, the title, the subtitle and the symbol of tbRecipe row rowID
' to a clsDrawRecipe and calls its PrintPage; btnPreview_Click runs this step and then shows
' frmPreview as a modal dialog. BuildSingleRecipe copies the same fields into tbRecipe row rowID
' and, for multi-part recipes, into tbMultipart row multiID or into a new row linked by RecipeID.
' The Leave handlers record the last text box left and the pointer position in fieldName and
' CursorPoint, which LocateCursor reads to restore focus and pointer.
Partial Public Class frmRecipe

    Private Sub PrepareRecipe()
        'build the recipe for the preview forms
        Dim strRecipeBody() As String
        ' count is both the number of lines collected so far and the index the next line takes,
        ' and each ReDim Preserve grows the array to count + 1 elements; for example, after a
        ' subheading and ingredients, count is 2 and the array holds indices 0 and 1.
        Dim count, i As Integer
        Dim s As String = txtTitle.Text.ToUpper
        Dim subtitle As String = txtSubtitle.Text
        Dim DrawRecipe As clsDrawRecipe
        count = 0
        If ckMultiPart.Checked Then
            For i = 0 To tbMultipart.Rows.Count - 1
                ' The part being edited (row multiID) is read from the text boxes instead of its
                ' table row, so unsaved edits appear in the preview; every other part is read from
                ' tbMultipart in row order.
                If i = multiID Then
                    If txtSubheading.Text <> "" Then
                        ReDim Preserve strRecipeBody(count)
                        ' Each entry starts with a colon-and-digit tag set by field kind: 6 for
                        ' subheading, 3 for ingredients, 4 for method, 9 for notes and 5 for
                        ' submitter. TrimEnd() here strips all trailing whitespace, while the
                        ' other fields lose only trailing carriage returns.
                        strRecipeBody(count) = ":6    " & txtSubheading.Text.TrimEnd()
                        count += 1
                    End If
                    If txtIngredients.Text <> "" Then
                        ReDim Preserve strRecipeBody(count)
                        strRecipeBody(count) = ":3" & txtIngredients.Text.TrimEnd(vbCr)
                        count += 1
                    End If
                    If txtMethod.Text <> "" Then
                        ReDim Preserve strRecipeBody(count)
                        strRecipeBody(count) = ":4    " & txtMethod.Text.TrimEnd(vbCr)
                        count += 1
                    End If
                Else
                    ' ToString turns a null subheading cell into an empty string, so it needs no
                    ' separate DBNull test; Ingredients and Method are checked with IsDBNull
                    ' before the comparison and CStr run on them.
                    If tbMultipart.Rows(i).Item("Subheading").ToString() <> "" Then
                        ReDim Preserve strRecipeBody(count)
                        strRecipeBody(count) = ":6    " & tbMultipart.Rows(i).Item("Subheading")
                        count += 1
                    End If
                    If Not IsDBNull(tbMultipart.Rows(i).Item("Ingredients")) Then
                        If tbMultipart.Rows(i).Item("Ingredients") <> "" Then
                            ReDim Preserve strRecipeBody(count)
                            strRecipeBody(count) = ":3" & CStr(tbMultipart.Rows(i).Item("Ingredients")).TrimEnd(vbCr)
                            count += 1
                        End If
                    End If
                    If Not IsDBNull(tbMultipart.Rows(i).Item("Method")) Then
                        If tbMultipart.Rows(i).Item("Method") <> "" Then
                            ReDim Preserve strRecipeBody(count)
                            strRecipeBody(count) = ":4    " & CStr(tbMultipart.Rows(i).Item("Method")).TrimEnd(vbCr)
                            count += 1
                        End If
                    End If
                End If
            Next
        Else
            ' A single-part recipe uses only the ingredients and method boxes; the subheading box
            ' is not read on this path.
            If txtIngredients.Text <> "" Then
                ReDim Preserve strRecipeBody(count)
                strRecipeBody(count) = ":3" & txtIngredients.Text.TrimEnd(vbCr)
                count += 1
            End If
            If txtMethod.Text <> "" Then
                ReDim Preserve strRecipeBody(count)
                strRecipeBody(count) = ":4    " & txtMethod.Text.TrimEnd(vbCr)
                count += 1
            End If
        End If
        ' Notes and then submitter are appended after all parts, so they always come last in the
        ' array; if no field had text, strRecipeBody is never allocated and stays Nothing when
        ' passed on below.
        If txtNotes.Text <> "" Then
            ReDim Preserve strRecipeBody(count)
            strRecipeBody(count) = ":9    " & txtNotes.Text.TrimEnd(vbCr)
            count += 1
        End If
        If txtSubmitter.Text <> "" Then
            ReDim Preserve strRecipeBody(count)
            strRecipeBody(count) = ":5" & txtSubmitter.Text.TrimEnd(vbCr)
            count += 1
        End If
        'new recipe class for drawing on printout and preview
        DrawRecipe = New clsDrawRecipe
        DrawRecipe.strRecipeTitle = s 'share this recipe header across frms
        DrawRecipe.strSubtitle = subtitle  'share this subtitle across frms
        ' The symbol comes from the current recipe row, and a null cell is passed as an empty
        ' string.
        If Not IsDBNull(tbRecipe.Rows(rowID).Item("Symbol")) Then
            DrawRecipe.strSymbol = tbRecipe.Rows(rowID).Item("Symbol")
        Else : DrawRecipe.strSymbol = ""
        End If
        DrawRecipe.strRecipeData = strRecipeBody
        DrawRecipe.PrintPage()
        DrawRecipe = Nothing
    End Sub

    ''' <summary>
    ''' Copies the form back into the tables after checking that a recipe with content also has a
    ''' title.
    ''' </summary>
    Private Sub BuildSingleRecipe()
        'single recipe
        Dim dtRowMP As DataRow
        Dim dtRow As DataRow
        Try
            'Trap situation when a record has just been accepted into the Add part of the record for editing
            'or the table is empty. Assume that we have fields entered to rectify them or nothing to
            'record the need to clean the empty table.
            If txtTitle.Text = "" AndAlso txtSubtitle.Text = "" AndAlso txtSubheading.Text = "" AndAlso txtIngredients.Text = "" AndAlso txtMethod.Text = "" _
                    AndAlso txtNotes.Text = "" AndAlso txtSubmitter.Text = "" Then
                ' When all seven boxes are blank, DeleteEmptyTitle runs here and execution
                ' continues into the write-back below, so blanks are written and DeleteEmptyTitle
                ' runs a second time at the end.
                DeleteEmptyTitle()
            Else
                ' Text in any other box without a title shows a warning, moves focus to the title
                ' and leaves without changing either table.
                If txtTitle.Text = "" Then
                    MessageBox.Show("Missed Title")
                    txtTitle.Focus()
                    Exit Sub
                End If
            End If
            'Populate the field if required
            If rowID = tbRecipe.Rows.Count - 1 Then
                'potential new record or update to last record
                If ckMultiPart.Checked Then
                    tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                    tbRecipe.Rows(rowID).Item("MultiPart") = "Y"
                    ' multiID equal to the part count marks the slot past the last part; with 2
                    ' parts, multiID 2 adds a third row only if subheading, ingredients or method
                    ' has text, while multiID 1 overwrites the second row.
                    If multiID = tbMultipart.Rows.Count Then
                        'potential new multipart record and it is the last record so test for one to add
                        'test is to check if any of the ingredient, method or subheading have been entered.
                        'if so it must be an addition else update as it will already exist in the datatable.
                        If txtSubheading.Text <> "" OrElse txtIngredients.Text <> "" OrElse txtMethod.Text <> "" Then
                            dtRowMP = tbMultipart.NewRow
                            dtRowMP.Item("Subheading") = txtSubheading.Text
                            dtRowMP.Item("Ingredients") = txtIngredients.Text
                            dtRowMP.Item("Method") = txtMethod.Text
                            ' RecipeID ties the new part to the id of its parent recipe row.
                            dtRowMP.Item("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                            tbMultipart.Rows.Add(dtRowMP)
                        End If
                    Else
                        tbMultipart.Rows(multiID).Item("Subheading") = txtSubheading.Text
                        tbMultipart.Rows(multiID).Item("Ingredients") = txtIngredients.Text
                        tbMultipart.Rows(multiID).Item("Method") = txtMethod.Text
                        tbMultipart.Rows(multiID).Item("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                    End If
                Else
                    ' A single-part recipe keeps ingredients and method on the recipe row itself
                    ' and is flagged MultiPart "N".
                    tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID).Item("Ingredients") = txtIngredients.Text
                    tbRecipe.Rows(rowID).Item("Method") = txtMethod.Text
                    tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                    tbRecipe.Rows(rowID).Item("MultiPart") = "N"
                End If
            Else
                'Update the Recipe and MultipartRecipe Table with what is entered.
                If ckMultiPart.Checked Then
                    'multipart
                    If multiID = tbMultipart.Rows.Count Then
                        'potential new record so now test if it has been entered
                        'if here then new record
                        If txtSubheading.Text <> "" OrElse txtIngredients.Text <> "" OrElse txtMethod.Text <> "" Then
                            ' Same add-or-overwrite rule as for the last recipe row: a part is
                            ' added only at multiID equal to the part count and only when one of
                            ' the three part boxes has text.
                            dtRow = tbMultipart.NewRow
                            dtRow.Item("Subheading") = txtSubheading.Text
                            dtRow.Item("Ingredients") = txtIngredients.Text
                            dtRow.Item("Method") = txtMethod.Text
                            dtRow.Item("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                            tbMultipart.Rows.Add(dtRow)
                        End If
                    Else
                        tbMultipart.Rows(multiID).Item("Subheading") = txtSubheading.Text
                        tbMultipart.Rows(multiID).Item("Ingredients") = txtIngredients.Text
                        tbMultipart.Rows(multiID).Item("Method") = txtMethod.Text
                        ' EndCurrentEdit commits any pending edit held by the form's binding
                        ' context for tbMultipart.
                        Me.BindingContext(tbMultipart).EndCurrentEdit()
                    End If
                    tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                Else
                    'single record
                    tbRecipe.Rows(rowID).Item("Title") = txtTitle.Text.ToUpper
                    tbRecipe.Rows(rowID).Item("Subtitle") = txtSubtitle.Text
                    tbRecipe.Rows(rowID).Item("Ingredients") = txtIngredients.Text
                    tbRecipe.Rows(rowID).Item("Method") = txtMethod.Text
                    tbRecipe.Rows(rowID).Item("RecipeNotes") = txtNotes.Text
                    tbRecipe.Rows(rowID).Item("Submitter") = txtSubmitter.Text
                End If
            End If
            ' Every path that passes validation and completes the write-back ends with
            ' DeleteEmptyTitle.
            DeleteEmptyTitle()
        Catch
            ' Any exception in validation or write-back goes to errHandle; cells already assigned
            ' before the failure keep their new values.
            errHandle()
        End Try
    End Sub
#Region "leave"
    Private Sub txtTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.Leave
        ' Each Leave handler stores a fieldName string matching a name that LocateCursor tests,
        ' plus the screen pointer position at the moment focus leaves the box.
        fieldName = "txtTitle" : CursorPoint = New Point(Cursor.Position.X, Cursor.Position.Y)
    End Sub
    Private Sub txtSubtitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubtitle.Leave
        fieldName = "txtSubtitle" : CursorPoint = New Point(Cursor.Position.X, Cursor.Position.Y)
    End Sub
    Private Sub txtSubheading_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubheading.Leave
        fieldName = "txtSubheading" : CursorPoint = New Point(Cursor.Position.X, Cursor.Position.Y)
    End Sub
    Private Sub txtIngredients_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIngredients.Leave
        CursorPoint = New Point(Cursor.Position.X, Cursor.Position.Y) : fieldName = "txtIngredients"
    End Sub
    Private Sub txtMethod_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMethod.Leave
        CursorPoint = New Point(Cursor.Position.X, Cursor.Position.Y) : fieldName = "txtMethod"
    End Sub
#End Region

    ''' <summary>
    ''' If fieldName matches none of the names, focus is left unchanged, but the pointer is still
    ''' moved to CursorPoint. Setting SelectionLength to 0 clears any selection, so typing does not
    ''' overwrite text.
    ''' </summary>
    Private Sub LocateCursor()
        'after the preview close find the control that was last used
        If fieldName = "txtIngredients" Then
            txtIngredients.Focus() : txtIngredients.SelectionLength = 0
        ElseIf fieldName = "txtMethod" Then
            txtMethod.Focus() : txtMethod.SelectionLength = 0
        ElseIf fieldName = "txtSubheading" Then
            txtSubheading.Focus() : txtSubheading.SelectionLength = 0
        ElseIf fieldName = "txtSubtitle" Then
            txtSubtitle.Focus() : txtSubtitle.SelectionLength = 0
        ElseIf fieldName = "txtTitle" Then
            txtTitle.Focus() : txtTitle.SelectionLength = 0
        ElseIf fieldName = "txtSubmitter" Then
            txtSubmitter.Focus() : txtSubmitter.SelectionLength = 0
        End If
        Cursor.Position = New Point(CursorPoint.X, CursorPoint.Y)
    End Sub

    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ' The wait cursor stays on while the recipe is drawn and the dialog is open; the reset
        ' after End Try runs both on success and after errHandle.
        Cursor.Current = Cursors.WaitCursor
        Dim winPrev As frmPreview
        Try : PrepareRecipe()
            winPrev = New frmPreview
            ' ShowDialog blocks until the preview closes, and the preview is created only after
            ' PrepareRecipe has finished.
            winPrev.ShowDialog()
            winPrev = Nothing
        Catch : errHandle()
        End Try
        Cursor.Current = Cursors.Default
    End Sub

End Class

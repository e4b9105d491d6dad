' Imports a recipe from a tagged text file into the bound recipe tables, runs the spelling dialog
' over each editable text box, and prints the current recipe. Import reads recpadtemp.txt line by
' line and dispatches on each line's first two characters. It fills row rowID of tbRecipe, and
' also tbMultipart for multipart recipes, saves both through their data adapters, then reloads and
' rebinds the form. Printing has two stages: BuildRecipe first writes recipe.txt, and then the
' PrintDocument events open that file into the shared reader srRecipe, read it a page at a time in
' PrintRecipe, and close it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Public Class frmRecipe

    ''' <summary>
    ''' Fills the recipe at rowID from recpadtemp.txt, either as one ingredient/method pair or as
    ''' parts collected in arrays. In multipart mode, row 0 of tbMultipart must already exist,
    ''' because part 0 is written into it in place. Text starts at the fifth character of each line
    ''' (Substring(4)). A line whose first two characters match none of the handled tags is appended
    ''' to the section named by sectionType.
    ''' </summary>
    Private Sub AddRecPad(ByVal multipart As Boolean)
        Dim savedCursor As System.Windows.Forms.Cursor = Cursor.Current
        Dim lineCounter, numIngredient, numMethod, sectionType As Integer
        Dim ingredient, method, sLine, aSubHdr(), aIngre(), aMetho() As String
        Dim stmRead As StreamReader = Nothing

        Cursor.Current = Cursors.WaitCursor
        Try

            ' The part arrays hold indexes 0 through 3, so at most four parts fit; a fifth part
            ' pushes lineCounter past 3 and the resulting exception lands in the Catch block.
            ReDim aSubHdr(3)
            ReDim aIngre(3)
            ReDim aMetho(3)
            lineCounter = 0
            numIngredient = 0
            numMethod = 0
            If Not File.Exists("recpadtemp.txt") Then
                Windows.Forms.MessageBox.Show("File not fund!")
                Exit Sub
            End If
            If multipart Then
                ckMultiPart.Checked = True
            End If
            Dim tb As DataTable
            stmRead = File.OpenText("recpadtemp.txt")
            Dim dRow As DataRow

            Do Until stmRead.Peek = -1
                sLine = stmRead.ReadLine

                ' Title (":2") and subtitle (":7") are taken in both modes and go straight to the
                ' recipe row, trimmed.
                If sLine.Substring(0, 2) = ":2" Then
                    tbRecipe.Rows(rowID).Item("Title") = sLine.Substring(4).Trim
                ElseIf sLine.Substring(0, 2) = ":7" Then
                    tbRecipe.Rows(rowID).Item("Subtitle") = sLine.Substring(4).Trim
                ElseIf Not multipart Then
                    If sLine.Substring(0, 2) = ":3" Then
                        sectionType = 3
                        ' Each ingredient line keeps its text untrimmed and ends with a newline,
                        ' so ingredients stay one per line.
                        ingredient = ingredient & sLine.Substring(4) & vbNewLine
                    ElseIf sLine.Substring(0, 2) = ":4" Then
                        sectionType = 4
                        ' Each ":4" line starts a new method line, while continuation lines
                        ' (below) are joined with a single space. For example, ":4 Mix flour"
                        ' followed by an untagged "and water" gives "Mix flour and water".
                        If method = "" Then
                            method = sLine.Substring(4).TrimEnd
                        Else
                            method = method & vbNewLine & sLine.Substring(4).TrimEnd
                        End If
                    ElseIf sectionType = 3 Then
                        ingredient = ingredient & sLine.Substring(4).TrimEnd & vbNewLine
                    Else
                        method = method & " " & sLine.Substring(4).TrimEnd
                    End If
                ElseIf sLine.Substring(0, 2) = ":6" Then
                    If numIngredient = 0 AndAlso numMethod = 0 Then
                        lineCounter = 0
                    Else
                        lineCounter = lineCounter + 1
                    End If
                    aSubHdr(lineCounter) = sLine.Substring(4)
                Else
                    ' Without a leading ":6", part 0 gets an empty subheading so that its row
                    ' receives "" rather than Nothing.
                    If lineCounter = 0 AndAlso aSubHdr(0) Is Nothing Then
                        aSubHdr(0) = ""
                    End If

                    If sLine.Substring(0, 2) = ":3" Then
                        sectionType = 3
                        numIngredient = numIngredient + 1
                        ' An ingredient arriving after the current part already has method text
                        ' starts the next part, so parts split even without a ":6" between them.
                        ' After a ":6" has advanced the counter, aMetho of the new part is Nothing
                        ' and the ingredient stays in that part.
                        If aMetho(lineCounter) Is Nothing Then
                            aIngre(lineCounter) = aIngre(lineCounter) & sLine.Substring(4) & vbNewLine
                        Else
                            lineCounter = lineCounter + 1
                            aIngre(lineCounter) = aIngre(lineCounter) & sLine.Substring(4) & vbNewLine
                        End If
                    ElseIf sLine.Substring(0, 2) = ":4" Then
                        sectionType = 4
                        numMethod = numMethod + 1
                        ' A Nothing string compares equal to "" in VB, so the first method line of
                        ' a part is stored without a leading newline.
                        If aMetho(lineCounter) = "" Then
                            aMetho(lineCounter) = sLine.Substring(4).TrimEnd
                        Else
                            aMetho(lineCounter) = aMetho(lineCounter) & vbNewLine & sLine.Substring(4).TrimEnd
                        End If
                    ElseIf sectionType = 3 Then
                        ' In multipart mode, ingredient continuation lines are added without
                        ' TrimEnd, unlike the single-part branch.
                        aIngre(lineCounter) = aIngre(lineCounter) & sLine.Substring(4) & vbNewLine
                    Else
                        aMetho(lineCounter) = aMetho(lineCounter) & " " & sLine.Substring(4).TrimEnd
                    End If
                End If
            Loop
            stmRead.Close()

            ' Part 0 overwrites the existing first tbMultipart row. Parts 1 to lineCounter are
            ' added as new rows linked to the recipe through its id.
            If multipart Then
                tbRecipe.Rows(rowID).Item("Multipart") = "Y"
                For i As Integer = 0 To lineCounter
                    If i = 0 Then
                        tbMultipart.Rows(i).Item("Subheading") = aSubHdr(i)
                        tbMultipart.Rows(i).Item("Ingredients") = aIngre(i)
                        tbMultipart.Rows(i).Item("Method") = aMetho(i)
                    Else
                        dRow = tbMultipart.NewRow
                        dRow.Item("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                        dRow.Item("Subheading") = aSubHdr(i)
                        dRow.Item("Ingredients") = aIngre(i)
                        dRow.Item("Method") = aMetho(i)
                        tbMultipart.Rows.Add(dRow)
                    End If
                Next

                ' EndCurrentEdit commits any pending bound edit so that GetChanges includes it.
                ' GetChanges returns Nothing when there is nothing to save, in which case the
                ' Update call is skipped.
                BindingContext(tbMultipart).EndCurrentEdit()
                tb = New DataTable
                tb = tbMultipart.GetChanges
                If Not tb Is Nothing Then
                    daMultipart.Update(tb)
                End If
                tb.Dispose()
            Else
                ' The single-part path marks the recipe "N" and stores the joined ingredient and
                ' method strings directly on the recipe row.
                tbRecipe.Rows(rowID).Item("Multipart") = "N"
                tbRecipe.Rows(rowID).Item("Ingredients") = ingredient
                tbRecipe.Rows(rowID).Item("Method") = method
            End If

            ' The recipe row is saved after the parts, through the same commit-then-GetChanges
            ' pattern using daRecipe.
            BindingContext(tbRecipe).EndCurrentEdit()
            tb = New DataTable
            tb = tbRecipe.GetChanges
            If Not tb Is Nothing Then
                daRecipe.Update(tb)
            End If
            tb.Dispose()

            ' Reloading the category and rebinding to rowID makes the form show the imported,
            ' saved values.
            LoadRecipeDs(categoryID)
            BindingRecipe(rowID)

            ' The temp file is deleted only after a successful import. On an exception it remains
            ' on disk.
            If File.Exists("recpadtemp.txt") Then File.Delete("recpadtemp.txt")
        Catch
            ' Closing the reader releases recpadtemp.txt before errHandle runs.
            If stmRead IsNot Nothing Then stmRead.Close()
            errHandle()
        End Try
        Cursor.Current = savedCursor
    End Sub

    Private Sub txtSubmitter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubmitter.Leave
        ' Records which field was left and where the mouse cursor was, in form-level fields.
        fieldName = "txtSubmitter"
        CursorPoint = New Point(Cursor.Position.X, Cursor.Position.Y)
        If Not txtSubmitter.Text = "" Then
            ' An upper bound of 2 or more means three or more lines, for example "A", "B", "C".
            ' The user is then kept in the box.
            If txtSubmitter.Lines.GetUpperBound(0) >= 2 Then
                MessageBox.Show("The maximum number of submitter is 2.")
                txtSubmitter.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the spelling dialog over title, subtitle, the ingredient/method content, notes when
    ''' visible, and submitter, in that order. Each box gets a fresh SpellingDialogForm, and the
    ''' dialog is shown only when Start returns True. HideSelection is set to False during each
    ''' check so that the highlighted word stays visible while the dialog has focus.
    ''' </summary>
    Private Sub btnSpellChecking_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSpellChecking.Click
        Dim savedCursor As System.Windows.Forms.Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Dim SpellingForm As SpellingDialogForm
        Dim count As Integer

        Try
            'For Title
            txtTitle.HideSelection = False
            SpellingForm = New SpellingDialogForm()
            If SpellingForm.Start(txtTitle) Then
                SpellingForm.ShowDialog()
            End If
            SpellingForm.Dispose()
            txtTitle.HideSelection = True

            'For Subtitle
            txtSubtitle.HideSelection = False
            SpellingForm = New SpellingDialogForm()
            If SpellingForm.Start(txtSubtitle) Then
                SpellingForm.ShowDialog()
            End If
            SpellingForm.Dispose()
            txtSubtitle.HideSelection = True

            ' Before checking parts, the text currently in the part editor is saved so that the
            ' reload below does not discard it.
            If ckMultiPart.Checked Then
                ' multiID equal to the row count means the editor is on a new part one past the
                ' last row. A row is added only if at least one of the three boxes has text.
                If multiID = tbMultipart.Rows.Count Then
                    'for checking subheading to determine if user comit new rows then skip saving.
                    If Not txtSubheading.Text = "" OrElse Not txtIngredients.Text = "" OrElse Not txtMethod.Text = "" Then
                        Dim newRow As DataRow = tbMultipart.NewRow
                        newRow.Item("Subheading") = txtSubheading.Text
                        newRow.Item("Ingredients") = txtIngredients.Text
                        newRow.Item("Method") = txtMethod.Text
                        newRow.Item("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                        tbMultipart.Rows.Add(newRow)
                        BindingContext(tbMultipart).EndCurrentEdit()
                        Dim tbChanges As DataTable = New DataTable
                        tbChanges = tbMultipart.GetChanges
                        If Not tbChanges Is Nothing Then
                            daMultipart.Update(tbChanges)
                        End If
                        tbChanges.Dispose()

                    End If
                Else
                    ' Otherwise the editor's text is written back into the existing row multiID
                    ' and saved.
                    tbMultipart.Rows(Me.multiID)("Subheading") = txtSubheading.Text
                    tbMultipart.Rows(Me.multiID)("Ingredients") = txtIngredients.Text
                    tbMultipart.Rows(Me.multiID)("Method") = txtMethod.Text
                    tbMultipart.Rows(Me.multiID)("RecipeID") = tbRecipe.Rows(rowID).Item("id")
                    BindingContext(tbMultipart).EndCurrentEdit()
                    Dim tbChanges As DataTable = New DataTable
                    tbChanges = tbMultipart.GetChanges
                    If Not tbChanges Is Nothing Then
                        daMultipart.Update(tbChanges)
                    End If
                    tbChanges.Dispose()
                End If

                ' The parts are reloaded from the database so the loop walks the saved rows.
                LoadMultiPart(tbRecipe.Rows(rowID).Item("id"))

                ' Each part is bound into the three boxes in turn, checked, written back and
                ' saved, and then the parts are reloaded. After the loop, multiID points at the
                ' last part.
                For count = 0 To tbMultipart.Rows.Count - 1
                    multiID = count
                    BindingMultipart(multiID)
                    txtSubheading.HideSelection = False
                    SpellingForm = New SpellingDialogForm()
                    If SpellingForm.Start(txtSubheading) Then
                        SpellingForm.ShowDialog()
                    End If
                    SpellingForm.Dispose()
                    txtSubheading.HideSelection = True

                    txtIngredients.HideSelection = False
                    SpellingForm = New SpellingDialogForm()
                    If SpellingForm.Start(txtIngredients) Then
                        SpellingForm.ShowDialog()
                    End If
                    SpellingForm.Dispose()
                    txtIngredients.HideSelection = True

                    txtMethod.HideSelection = False
                    SpellingForm = New SpellingDialogForm()
                    If SpellingForm.Start(txtMethod) Then
                        SpellingForm.ShowDialog()
                    End If
                    SpellingForm.Dispose()
                    txtMethod.HideSelection = True

                    tbMultipart.Rows(Me.multiID)("Subheading") = txtSubheading.Text
                    tbMultipart.Rows(Me.multiID)("Ingredients") = txtIngredients.Text
                    tbMultipart.Rows(Me.multiID)("Method") = txtMethod.Text
                    BindingContext(tbMultipart).EndCurrentEdit()
                    Dim tbChanges As DataTable = New DataTable
                    tbChanges = tbMultipart.GetChanges
                    If Not tbChanges Is Nothing Then
                        daMultipart.Update(tbChanges)
                    End If
                    tbChanges.Dispose()
                    LoadMultiPart(tbRecipe.Rows(rowID).Item("id"))
                Next
            Else
                ''for Ingredients
                txtIngredients.HideSelection = False
                SpellingForm = New SpellingDialogForm()
                If SpellingForm.Start(txtIngredients) Then
                    SpellingForm.ShowDialog()
                End If
                SpellingForm.Dispose()
                txtIngredients.HideSelection = True

                'for Method
                txtMethod.HideSelection = False
                SpellingForm = New SpellingDialogForm()
                If SpellingForm.Start(txtMethod) Then
                    SpellingForm.ShowDialog()
                End If
                SpellingForm.Dispose()
                txtMethod.HideSelection = True
            End If

            ' Notes are checked only while the notes box is shown.
            If txtNotes.Visible Then
                txtNotes.HideSelection = False
                SpellingForm = New SpellingDialogForm()
                If SpellingForm.Start(txtNotes) Then
                    SpellingForm.ShowDialog()
                End If
                SpellingForm.Dispose()
                txtNotes.HideSelection = True
            End If

            ''For Submitter
            txtSubmitter.HideSelection = False
            SpellingForm = New SpellingDialogForm()
            If SpellingForm.Start(txtSubmitter) Then
                SpellingForm.ShowDialog()
            End If
            txtSubmitter.HideSelection = True
            SpellingForm.Dispose()
        Catch
            errHandle()
        End Try
        Cursor.Current = savedCursor
        ' Focus returns to the submitter box with nothing selected.
        txtSubmitter.Focus()
        txtSubmitter.SelectionLength = 0
    End Sub

    Private Sub btnPrintRecipe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintRecipe.Click
        ' DefaultDesktopOnly shows the confirmation on the default desktop. The returned value is
        ' compared with DialogResult.OK below.
        Dim result As Integer = MessageBox.Show("A recipe will now be printed." + vbCrLf + _
                                               "Click 'OK' to continue, click 'Cancel' to cancel the print request.", _
                                                "Recipe Printing", MessageBoxButtons.OKCancel, _
                                                MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, _
                                                MessageBoxOptions.DefaultDesktopOnly)


        If result = DialogResult.OK Then

            Dim savedCursor As System.Windows.Forms.Cursor
            Dim printDoc As PrintDocument
            Dim printDialog As PrintDialog
            Dim printDlgResult As DialogResult


            savedCursor = Cursor.Current
            Try

                ' recipe.txt is written before the print job starts, because PrepareRecipe opens
                ' it on BeginPrint. BuildRecipe handles its own exceptions, so the print dialog
                ' still appears after a failure inside it.
                BuildRecipe()
                printDoc = New PrintDocument()
                ' Print raises BeginPrint once, then PrintPage repeatedly until HasMorePages is
                ' False, then EndPrint. These handlers open, read and close srRecipe in that
                ' order.
                AddHandler printDoc.PrintPage, AddressOf PrintRecipe
                AddHandler printDoc.BeginPrint, AddressOf PrepareRecipe
                AddHandler printDoc.EndPrint, AddressOf FinishedRecipe
                printDialog = New PrintDialog()
                printDialog.Document = printDoc
                printDlgResult = printDialog.ShowDialog
                If printDlgResult = DialogResult.OK Then
                    printDoc.Print()
                End If


            Catch
                errHandle()
            End Try
            Cursor.Current = savedCursor
        End If
    End Sub

    Private Sub PrepareRecipe(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        ' The reader is opened fresh for each print job so that every job starts at the top of
        ' recipe.txt. PrintRecipe continues from the reader's position on each page.
        srRecipe = File.OpenText("recipe.txt")
    End Sub

    Private Sub FinishedRecipe(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        ' Closes the reader opened in PrepareRecipe at the end of the job.
        srRecipe.Close()
    End Sub

    ''' <summary>
    ''' Prints up to 51 lines per page in 12-point Arial, starting 60 units from the top and 100
    ''' from the left (60 + 40). HasMorePages is True only when a page was filled and lines remain.
    ''' </summary>
    Private Sub PrintRecipe(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim maxLinesPerPage As Integer = 51
        Dim counter As Integer = 0
        Dim leftMargin As Integer = 60
        Dim topMargin As Integer = 60
        Dim textFont As Font = New Font("Arial", 12, FontStyle.Regular)
        ' GetHeight returns a Single, and it is converted to Integer here, so each line advances a
        ' whole number of units.
        Dim lineHeight As Integer = textFont.GetHeight(e.Graphics)
        FitPage(e.Graphics)

        Dim line As String

        ' Because srRecipe keeps its position between calls, each PrintPage call continues where
        ' the last page stopped. For example, a 120-line report prints as pages of 51, 51 and 18
        ' lines.
        Do While counter < maxLinesPerPage
            If srRecipe.Peek() = -1 Then ' - 1 if no more to read
                Exit Do
            End If

            line = srRecipe.ReadLine

            e.Graphics.DrawString(line, textFont, System.Drawing.Brushes.Black, leftMargin + 40, topMargin)
            topMargin = topMargin + lineHeight

            counter = counter + 1

        Loop

        ' When exactly 51 lines were printed and the reader has just reached the end, Peek returns
        ' -1 and no empty extra page is requested.
        If counter < maxLinesPerPage OrElse srRecipe.Peek() = -1 Then
            ' this is the only or last page
            e.HasMorePages = False
        Else
            ' There are more pages
            e.HasMorePages = True
        End If
        textFont.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the report to recipe.txt in this order: a header with the date and section name, the
    ''' upper-cased title, the subtitle in parentheses, the ingredient and method content, notes, up
    ''' to two submitter lines, and a footer. Any line longer than 68 characters is passed to
    ''' WordWrap with width 68, and the result is split again, with each piece written trimmed.
    ''' </summary>
    Private Sub BuildRecipe()
        Dim stmWrite As StreamWriter = Nothing
        Try
            Dim sourceIngred() As String
            Dim sourceMeth() As String
            Dim sourceIngF() As String
            Dim sourceMF() As String
            Dim item As myList
            Dim s, t, u, a, b, c, i, j As Integer
            Dim ingF, mF, NoteF As String


            ' SelectedIndex must refer to an item. A value of -1 raises an exception, which is
            ' handled in the Catch block.
            item = CType(Me.listSection.Items(Me.listSection.SelectedIndex), myList)

            ' Deleting and recreating the file means every run starts with an empty report.
            If File.Exists("recipe.txt") Then File.Delete("recipe.txt")
            stmWrite = File.CreateText("recipe.txt")
            stmWrite.WriteLine("")
            stmWrite.WriteLine("RECIPE  REPORT")
            stmWrite.WriteLine("(Single Recipe Print)")
            stmWrite.WriteLine("")
            stmWrite.WriteLine(DateTime.Now.ToString)
            stmWrite.WriteLine("Section: " & item.Name)
            stmWrite.WriteLine("=================================================================")
            stmWrite.WriteLine("")

            stmWrite.WriteLine(txtTitle.Text.ToUpper)
            If Not txtSubtitle.Text = "" Then
                stmWrite.WriteLine("( " & txtSubtitle.Text & " )")
            End If
            stmWrite.WriteLine("")

            If ckMultiPart.Checked Then
                ' The part at multiID is taken from the text boxes, so unsaved edits are printed.
                ' Every other part is taken from its tbMultipart row.
                For u = 0 To tbMultipart.Rows.Count - 1
                    If u = multiID Then
                        If Not txtSubheading.Text = "" Then
                            stmWrite.WriteLine(txtSubheading.Text)
                        End If
                        stmWrite.WriteLine("")

                        If Not txtIngredients.Text = "" Then
                            ' With Option Strict Off, the vbCrLf argument becomes its first
                            ' character, so the text is split on carriage returns. Each piece
                            ' after the first keeps a leading line feed, which the Trim calls
                            ' remove before writing.
                            sourceIngred = txtIngredients.Text.Split(vbCrLf)
                            For s = 0 To sourceIngred.GetUpperBound(0)
                                ' An empty piece is skipped here, which applies to ingredients of
                                ' the part being edited only.
                                If Not sourceIngred(s) = "" Then
                                    If sourceIngred(s).Length > 68 Then
                                        ingF = WordWrap(sourceIngred(s).Trim, 68)
                                        sourceIngF = ingF.Split(vbCrLf)
                                        For t = 0 To sourceIngF.GetUpperBound(0)
                                            stmWrite.WriteLine(sourceIngF(t).Trim)
                                        Next
                                    Else
                                        stmWrite.WriteLine(sourceIngred(s).Trim)
                                    End If

                                End If

                            Next
                        End If
                        stmWrite.WriteLine("")

                        If Not txtMethod.Text = "" Then
                            Dim sourcem() As String = txtMethod.Text.Split(vbCrLf)

                            For b = 0 To sourcem.GetUpperBound(0)
                                If sourcem(b).Length > 68 Then
                                    mF = WordWrap(sourcem(b).TrimEnd, 68)
                                    sourceMF = mF.Split(vbCrLf)
                                    For c = 0 To sourceMF.GetUpperBound(0)
                                        stmWrite.WriteLine(sourceMF(c).Trim)
                                    Next
                                Else
                                    stmWrite.WriteLine(sourcem(b).Trim)
                                End If

                            Next
                            stmWrite.WriteLine("")
                        End If
                    Else
                        ' ToString turns a DBNull subheading into "", so a missing subheading is
                        ' skipped.
                        If tbMultipart.Rows(u).Item("Subheading").ToString() <> "" Then
                            stmWrite.WriteLine(tbMultipart.Rows(u).Item("Subheading"))
                        End If
                        stmWrite.WriteLine("")
                        ' Both DBNull and empty ingredients skip the block. The blank separator
                        ' line that follows is still written.
                        If Not IsDBNull(tbMultipart.Rows(u).Item("Ingredients")) Then
                            If tbMultipart.Rows(u).Item("Ingredients") <> "" Then
                                sourceIngred = CType(tbMultipart.Rows(u).Item("Ingredients"), String).Split(vbCrLf)
                                For a = 0 To sourceIngred.GetUpperBound(0)
                                    If sourceIngred(a).Length > 68 Then
                                        ingF = WordWrap(sourceIngred(a).Trim, 68)
                                        sourceIngF = ingF.Split(vbCrLf)
                                        For i = 0 To sourceIngF.GetUpperBound(0)
                                            stmWrite.WriteLine(sourceIngF(i).Trim)
                                        Next

                                    Else
                                        stmWrite.WriteLine(sourceIngred(a).Trim)
                                    End If


                                Next
                            End If
                        End If
                        stmWrite.WriteLine("")


                        ' Method text follows the same rules, except that the blank line after it
                        ' is written only when a method exists.
                        If Not IsDBNull(tbMultipart.Rows(u).Item("Method")) Then
                            If tbMultipart.Rows(u).Item("Method") <> "" Then
                                sourceMeth = CType(tbMultipart.Rows(u).Item("Method"), String).Split(vbCrLf)
                                For a = 0 To sourceMeth.GetUpperBound(0)
                                    If sourceMeth(a).Length > 68 Then
                                        mF = WordWrap(sourceMeth(a).TrimEnd, 68)
                                        sourceMF = mF.Split(vbCrLf)
                                        For j = 0 To sourceMF.GetUpperBound(0)
                                            stmWrite.WriteLine(sourceMF(j).Trim)
                                        Next
                                    Else
                                        stmWrite.WriteLine(sourceMeth(a).Trim)
                                    End If


                                Next
                                stmWrite.WriteLine("")
                            End If
                        End If
                    End If

                Next
            Else
                ' The single-part recipe takes ingredients and method straight from the text
                ' boxes, with the same 68-character wrapping.
                If Not txtIngredients.Text = "" Then
                    sourceIngred = txtIngredients.Text.Split(vbCrLf)
                    For t = 0 To sourceIngred.GetUpperBound(0)
                        If sourceIngred(t).Length > 68 Then
                            ingF = WordWrap(sourceIngred(t).Trim, 68)
                            sourceIngF = ingF.Split(vbCrLf)
                            For i = 0 To sourceIngF.GetUpperBound(0)
                                stmWrite.WriteLine(sourceIngF(i).Trim)
                            Next
                        Else
                            stmWrite.WriteLine(sourceIngred(t).Trim)
                        End If

                    Next
                End If
                stmWrite.WriteLine("")
                If Not txtMethod.Text = "" Then
                    Dim sourceMFT() As String = txtMethod.Text.Split(vbCrLf)
                    For i = 0 To sourceMFT.GetUpperBound(0)
                        If sourceMFT(i).Length > 68 Then
                            mF = WordWrap(sourceMFT(i).TrimEnd, 68)
                            sourceMF = mF.Split(vbCrLf)
                            For j = 0 To sourceMF.GetUpperBound(0)
                                stmWrite.WriteLine(sourceMF(j).Trim)
                            Next
                        Else
                            stmWrite.WriteLine(sourceMFT(i).Trim)
                        End If
                    Next
                    stmWrite.WriteLine("")
                End If
            End If

            ' Notes are written whenever the box has text, whether or not it is visible. Over-long
            ' lines go to WordWrap untrimmed.
            If Not txtNotes.Text = "" Then
                Dim sourcen() As String = txtNotes.Text.Split(vbCrLf)
                Dim sourceNF() As String
                Dim noteIdx, noteLine As Integer

                For noteIdx = 0 To sourcen.GetUpperBound(0)
                    If sourcen(noteIdx).Length > 68 Then
                        NoteF = WordWrap(sourcen(noteIdx), 68)
                        sourceNF = NoteF.Split(vbCrLf)
                        For noteLine = 0 To sourceNF.GetUpperBound(0)
                            stmWrite.WriteLine(sourceNF(noteLine).Trim)
                        Next
                    Else
                        stmWrite.WriteLine(sourcen(noteIdx).Trim)
                    End If

                Next
                stmWrite.WriteLine("")
            End If

            If Not txtSubmitter.Text = "" Then
                Dim aSubTemp() As String = txtSubmitter.Text.Split(vbCrLf)
                Dim subIdx As Integer
                For subIdx = 0 To aSubTemp.GetUpperBound(0)
                    ' Output stops after two submitter lines, matching the two-name limit enforced
                    ' in txtSubmitter_Leave.
                    If subIdx = 2 Then Exit For
                    stmWrite.WriteLine(aSubTemp(subIdx).Trim)
                Next
                stmWrite.WriteLine("")
            End If

            stmWrite.WriteLine("=================================================================")
            stmWrite.WriteLine("******  END OF REPORT *****")

            ' Closing the writer flushes the file so that PrepareRecipe can read the complete
            ' report.
            stmWrite.Close()

        Catch
            ' Closing the writer here releases recipe.txt so the next build can delete and
            ' recreate it.
            If stmWrite IsNot Nothing Then stmWrite.Close()
            errHandle()
        End Try
    End Sub
End Class

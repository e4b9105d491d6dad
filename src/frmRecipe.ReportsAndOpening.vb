' Builds two plain-text reports from the CusCategory and CusRecipes tables for the current book,
' prints them page by page, and opens recipes for editing on the form. Each report is first
' written to a text file in the working directory. A BeginPrint handler opens a StreamReader field
' on that file, the PrintPage handler draws up to 51 lines per page from it, and the EndPrint
' handler closes it, so the reader field is shared across those three handlers for one print job.
' Opening a recipe, whether from the list, by its number or as a new one, first reloads the
' section's rows into tbRecipe with LoadRecipeDs and then copies one row into the controls with
' BindingRecipe. Filler entries are handed to frmFiller instead.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class frmRecipe

#Region "Tally Report"
    ''' <summary>
    ''' Deletes any old tally.txt, then writes one padded line per section of the current book, in
    ''' CategoryID order, with that section's recipe count, followed by a grand total. The file is
    ''' created only when at least one section exists, so when there are none no tally.txt is left
    ''' behind.
    ''' </summary>
    Private Sub buildTally()
        '
        ' Creates a tally file using data from the Recipes table in the specified database.
        '
        Dim sw As StreamWriter = Nothing
        Try
            If (File.Exists("tally.txt")) Then
                File.Delete("tally.txt")
            End If

            Dim Sql As String
            Dim cn As New OleDbConnection(strConn)
            Dim cmd As OleDbCommand
            Dim dr As OleDbDataReader
            Dim str As String

            ' Column 2 (id) is the key matched against CusRecipes.Category. Columns 0 and 1 only
            ' form the printed label.
            Sql = "SELECT CategoryID, Category, id FROM CusCategory WHERE BookID=" & g_bookid & " ORDER BY CategoryID"
            cmd = New OleDbCommand(Sql, cn)

            ' Create a DataReader by calling ExecuteReader on the OleDbCommand object.
            Dim totalRecipe As Integer
            cn.Open()
            dr = cmd.ExecuteReader()
            totalRecipe = 0

            If dr.HasRows Then
                sw = File.CreateText("tally.txt")

                sw.WriteLine("")
                sw.WriteLine("TALLY  REPORT")
                sw.WriteLine("")
                sw.WriteLine(Date.Now.ToString)
                sw.WriteLine("")
                sw.WriteLine("                                                       Number of")
                sw.WriteLine("Section                                                 Recipes")
                sw.WriteLine("=================================================================")
                sw.WriteLine("")

                Dim cm As OleDbCommand
                Dim myconn As OleDbConnection
                Dim count As Integer

                Do While dr.Read
                    Sql = "SELECT Count(CusRecipes.id) FROM CusRecipes WHERE Category=" & dr.Item(2)
                    ' A second connection is opened for each section because cn is still busy
                    ' serving the open reader dr.
                    myconn = New OleDbConnection(strConn)
                    cm = New OleDbCommand(Sql, myconn)
                    myconn.Open()
                    ' DBNull from the scalar is mapped to 0 so the running total stays numeric.
                    count = IIf(IsDBNull(cm.ExecuteScalar()), 0, cm.ExecuteScalar())
                    myconn.Close()
                    ' The label is padded to 50 characters and the count is right-aligned in 10,
                    ' so counts end at column 60. For example, "3 - Desserts" plus 38 spaces, then
                    ' "        12". PadRight does not truncate, so a label longer than 50
                    ' characters pushes its count to the right.
                    str = CStr(dr.Item(0) & " - " & dr.Item(1)).PadRight(50) & CStr(count).PadLeft(10)
                    sw.WriteLine(str)

                    totalRecipe += count
                Loop

                dr.Close()
                dr = Nothing
                cn.Close()
                cn = Nothing

                sw.WriteLine("")
                str = "TOTAL".PadRight(50) & totalRecipe.ToString.PadLeft(10)
                sw.WriteLine(str)

                sw.WriteLine("")
                sw.WriteLine("-----------------------------------------------------------------")
                sw.WriteLine("")
                sw.WriteLine("")
                sw.WriteLine("******  END OF REPORT *****")
                sw.Close()
                sw = Nothing

            Else
                ' With no sections, only the message is shown and the reader and connection are
                ' closed; no report file exists afterwards.
                MessageBox.Show("No record fund!")
                dr.Close()
                cn.Close()
                Exit Try
            End If


        Catch
            ' The writer is closed before errHandle runs, so a partly written tally.txt is not
            ' left open.
            If sw IsNot Nothing Then sw.Close()
            errHandle()
        End Try

    End Sub

    ''' <summary>
    ''' BeginPrint handler. It requires tally.txt to exist before printing starts, and it keeps
    ''' srTally open across every PrintPage call of the job.
    ''' </summary>
    Private Sub Preparetally(ByVal sender As Object, ByVal e As PrintEventArgs)
        ' Open the tally.txt file.
        srTally = File.OpenText("tally.txt")
    End Sub

    ''' <summary>
    ''' EndPrint handler, which releases the file opened by Preparetally.
    ''' </summary>
    Private Sub Finishedtally(ByVal sender As Object, ByVal e As PrintEventArgs)
        ' Close the StreamReader object.
        srTally.Close()
    End Sub

    ''' <summary>
    ''' Draws up to 51 lines of tally.txt per page at x=100, starting at y=60 and stepping down by
    ''' the font's line height. For example, with an 18-pixel height the 51st line lands at
    ''' 60+50*18=960.
    ''' </summary>
    Private Sub Printtally(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        '
        '   Handles the PrintPage event for the document
        '
        Const numRecords As Integer = 51
        Dim count, index As Integer
        Dim str As String
        Dim myFont As New Font("Arial", 12, FontStyle.Regular)
        ' GetHeight returns a Single, and the assignment rounds it to a whole number of pixels per
        ' line.
        Dim size As Integer = myFont.GetHeight(e.Graphics)
        FitPage(e.Graphics)
        count = 0
        index = 60
        Do While count < numRecords
            If srTally.Peek() = -1 Then Exit Do
            str = srTally.ReadLine
            ' String, font, brush, x ,y
            e.Graphics.DrawString(str, myFont, Brushes.Black, 100, index)
            index += size
            count += 1
        Loop
        ' More pages are requested only when the page filled all 51 lines and the reader still has
        ' data. A file that ends exactly on a page boundary therefore produces no trailing blank
        ' page.
        If count < numRecords OrElse srTally.Peek() = -1 Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
        myFont.Dispose()
    End Sub
#End Region

#Region "Title Report"

    ''' <summary>
    ''' Asks for confirmation, builds title.txt, then shows a print dialog for a new PrintDocument
    ''' wired to the title handlers. Cancelling either dialog prints nothing.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Print a report of all recipe titles within each section.
        Dim response As Integer

        response = MessageBox.Show("A report will now be printed showing all recipe titles within each section." & vbNewLine & _
                                   "Click 'OK' to continue, click 'Cancel' to cancel the print request.", "Report Printing", _
                                   MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        If response = DialogResult.OK Then
            Dim currentCursor As Cursor = Cursor.Current
            Try
                ' pageNum is shared with PrintTitle, which increments it once per page, so
                ' resetting it here makes numbering start at 1 for each job.
                pageNum = 0
                ' Call the CreateTitleFile method to create the title.txt file.
                CreateTitleFile()
                ' CreateTitleFile deletes any old file first and writes a new one only when
                ' sections exist, so the file's existence here means data was found.
                If (File.Exists("title.txt")) Then
                    Dim pdTally As New PrintDocument
                    AddHandler pdTally.PrintPage, AddressOf PrintTitle
                    AddHandler pdTally.BeginPrint, AddressOf PrepareData
                    AddHandler pdTally.EndPrint, AddressOf PrintFinished

                    Dim PrintDia As New PrintDialog
                    PrintDia.Document = pdTally
                    Dim result As DialogResult = PrintDia.ShowDialog()

                    If result = DialogResult.OK Then
                        pdTally.Print()
                        ' The user clicked the OK button.
                    End If
                Else
                    MessageBox.Show("No record fund!")
                    Exit Try
                End If

            Catch
                errHandle()
            End Try
            Cursor.Current = currentCursor
        End If

    End Sub

    Private Sub PrepareData(ByVal sender As Object, ByVal e As PrintEventArgs)
        ' Open the title.txt file.
        srTitle = File.OpenText("title.txt")
    End Sub

    Private Sub PrintFinished(ByVal sender As Object, ByVal e As PrintEventArgs)
        ' Close the StreamReader object.
        srTitle.Close()
    End Sub

    ''' <summary>
    ''' For each section, writes a "CategoryID - Category" heading, a dashed rule, every recipe
    ''' title indented eight spaces in Sequency order, and the section count. A grand total follows
    ''' at the end.
    ''' </summary>
    Private Sub CreateTitleFile()
        ' Creates a title report using data from the Recipes table in the specified file.
        Dim total As Integer = 0
        Dim sw As StreamWriter = Nothing
        Try
            If (File.Exists("title.txt")) Then
                File.Delete("title.txt")
            End If

            Dim str As String
            Dim cn As New OleDbConnection(strConn)
            Dim cm As OleDbCommand
            Dim dr As OleDbDataReader

            str = "SELECT id,CategoryID, Category FROM CusCategory WHERE BookID=" & g_bookid & " ORDER BY CategoryID;"
            cm = New OleDbCommand(str, cn)
            cn.Open()
            dr = cm.ExecuteReader()
            If dr.HasRows Then
                ' Create the Title report.
                sw = File.CreateText("title.txt")
                Do While dr.Read

                    str = dr.Item(1) & " - " & dr.Item(2)
                    sw.WriteLine(str)
                    sw.WriteLine("--------------------------------------------------------")

                    ' One connection serves both the title query and the count query for this
                    ' section, and it is closed between them so it can be reopened.
                    Dim mycn As New OleDbConnection(strConn)
                    str = "SELECT Title FROM CusRecipes WHERE Category=" & dr.Item(0) & _
                          " ORDER BY Sequency"
                    Dim mycm As OleDbCommand = New OleDbCommand(str, mycn)
                    mycn.Open()
                    Dim mydr As OleDbDataReader = mycm.ExecuteReader
                    Do While mydr.Read
                        str = "        " & mydr.Item(0)
                        sw.WriteLine(str)
                    Loop
                    mydr.Close()
                    mycn.Close()

                    ' Get total count for this category
                    sw.WriteLine("")
                    ' The section count comes from its own COUNT query rather than from the titles
                    ' just listed, and it is added into the grand total.
                    str = "SELECT Count(CusRecipes.id) FROM CusRecipes WHERE Category=" & dr.Item(0)
                    mycm = New OleDbCommand(str, mycn)
                    mycn.Open()
                    Dim thisCount As Integer = IIf(IsDBNull(mycm.ExecuteScalar()), 0, mycm.ExecuteScalar())
                    mycn.Close()
                    str = "Number of recipes in this section: " & thisCount
                    sw.WriteLine(str)
                    sw.WriteLine("")
                    sw.WriteLine("")
                    total += thisCount
                Loop

                dr.Close()
                dr = Nothing
                cn.Close()
                cn = Nothing

                sw.WriteLine("")
                str = "Total number of recipes: " & total
                sw.WriteLine(str)

                sw.WriteLine("")
                sw.WriteLine("-----------------------------------------------------------------")
                sw.WriteLine("")
                sw.WriteLine("")
                sw.WriteLine("******  END OF REPORT *****")
                sw.Close()
                sw = Nothing
            Else
                ' With no sections, everything is closed without creating title.txt, which
                ' Button5_Click reports as no records.
                dr.Close()
                dr = Nothing
                cn.Close()
                cn = Nothing
            End If


        Catch
            If sw IsNot Nothing Then sw.Close()
            errHandle()
        End Try

    End Sub

    ''' <summary>
    ''' Each page begins with five header lines (title, page number, current date and two blanks)
    ''' that count toward the 51-line limit, leaving 46 lines from the file per page. For example, a
    ''' 100-line file prints 46, 46 and then 8 lines.
    ''' </summary>
    Private Sub PrintTitle(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        '
        '   Handles the PrintPage event for the document
        '
        Const numRecords As Integer = 51
        Dim count, index As Integer
        Dim str As String
        Dim myFont As New Font("Arial", 12, FontStyle.Regular)
        Dim size As Integer = myFont.GetHeight(e.Graphics)
        FitPage(e.Graphics)
        count = 0
        index = 60
        ' The increment happens before the header is drawn, so the first page shows "Page: 1".
        pageNum += 1

        ' Header
        ' Page number
        ' Date
        ' Blank
        ' Blank
        str = "RECIPE TITLE REPORT"
        e.Graphics.DrawString(str, myFont, Brushes.Black, 100, index)
        index += size
        count += 1
        str = "Page: " & pageNum
        e.Graphics.DrawString(str, myFont, Brushes.Black, 100, index)
        index += size
        count += 1
        str = Date.Now.ToString
        e.Graphics.DrawString(str, myFont, Brushes.Black, 100, index)
        index += size
        count += 1
        str = ""
        e.Graphics.DrawString(str, myFont, Brushes.Black, 100, index)
        index += size
        count += 1
        str = ""
        e.Graphics.DrawString(str, myFont, Brushes.Black, 100, index)
        index += size
        count += 1

        Do While count < numRecords
            If srTitle.Peek() = -1 Then Exit Do
            str = srTitle.ReadLine
            ' String, font, brush, x ,y
            e.Graphics.DrawString(str, myFont, Brushes.Black, 100, index)
            index += size
            count += 1
        Loop
        ' As in Printtally, a file that ends exactly when the page fills stops the job instead of
        ' adding an empty page.
        If count < numRecords OrElse srTitle.Peek() = -1 Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
        myFont.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' On KeyUp, the newline from Enter is already in the text, so eight spaces inserted at the
    ''' caret indent the new line.
    ''' </summary>
    Private Sub txtMethod_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMethod.KeyUp
        '
        ' Automatically indent when the carriage return key is pressed
        '
        If e.KeyCode = Keys.Enter Then
            Dim pos As Integer
            pos = txtMethod.SelectionStart
            txtMethod.SelectedText = "        "
            ' Adding 8 to the saved position, the length of the inserted spaces, places the caret
            ' after the indent.
            txtMethod.SelectionStart = pos + 8
            txtMethod.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' An empty or whitespace-only method box is seeded with the same eight-space indent used after
    ''' Enter. Otherwise the caret is moved to the end of the existing text.
    ''' </summary>
    Private Sub txtMethod_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMethod.Enter
        If txtMethod.Text.Trim = "" Then
            txtMethod.Text = "        "
            txtMethod.SelectionStart = 8
            txtMethod.SelectionLength = 0
        Else
            txtMethod.SelectionStart = txtMethod.Text.Length
            txtMethod.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' The chosen name and size are stored in g_FontName and g_FontSize and then applied.
    ''' Cancelling the dialog leaves the fonts unchanged.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim result As DialogResult = FontDialog1.ShowDialog
        If result = DialogResult.OK Then
            g_FontName = FontDialog1.Font.Name
            g_FontSize = FontDialog1.Font.Size
            SetFont()
        End If
    End Sub

    ''' <summary>
    ''' Heading boxes get a bold font and body boxes a regular one, both built from the stored name
    ''' and a size in points.
    ''' </summary>
    Private Sub SetFont()
        Dim myFont As Font
        Dim boldFont As Font
        myFont = New Font(g_FontName, g_FontSize, FontStyle.Regular, GraphicsUnit.Point, 0)
        boldFont = New Font(g_FontName, g_FontSize, FontStyle.Bold, GraphicsUnit.Point, 0)

        txtTitle.Font = boldFont
        txtSubtitle.Font = boldFont
        txtSubheading.Font = boldFont

        txtIngredients.Font = myFont
        txtMethod.Font = myFont
        txtNotes.Font = myFont
        txtSubmitter.Font = myFont
    End Sub

    ''' <summary>
    ''' In filler mode, -1 asks frmFiller for a new entry. Otherwise BindingRecipe(-1) appends and
    ''' saves a blank recipe row, and the editing panel is shown.
    ''' </summary>
    Private Sub btnAddRecipe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRecipe.Click
        Try
            '
            ' If the filer recipe checkbox is checked then call the frmFiller form else proceed.
            '
            If blnFiller = True Then
                ModifyFiller(-1)
                Exit Try
            End If
            LoadRecipeDs(categoryID)
            BindingRecipe(-1)
            Panel1.Visible = False
            Panel2.Visible = False
            Panel3.Visible = True
            txtTitle.Focus()
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' The list position becomes rowID, and BindingRecipe indexes tbRecipe by that same position.
    ''' The list order must therefore agree with the Sequency order loaded by LoadRecipeDs.
    ''' </summary>
    Private Sub listRecipe_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listRecipe.DoubleClick
        Dim currentCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        '
        ' Return the selected recipe to bind to the datagrid
        '
        Try
            '
            ' If the filler item is checkedthen call the frmFiller form.
            '
            If blnFiller = True Then
                ModifyFiller(listRecipe.SelectedIndex)
                Exit Try
            End If

            ' With nothing selected, SelectedIndex is -1 and this lookup throws. The Catch block
            ' turns that case into the "did NOT select" message.
            Dim myItem As myList = listRecipe.Items(listRecipe.SelectedIndex)
            recipeID = myItem.ItemData
            rowID = listRecipe.SelectedIndex
            LoadRecipeDs(categoryID)
            BindingRecipe(rowID)
            Panel1.Visible = False
            Panel2.Visible = False
            Panel3.Visible = True
            txtTitle.Focus()

        Catch
            If listRecipe.SelectedIndex = -1 Then
                MessageBox.Show("You did NOT select an item.", "Error", _
                           MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Else
                errHandle()
            End If
        End Try
        Cursor.Current = currentCursor
    End Sub

    '======================================================================================================================================================================
    ' Added Start 3/21/2009
    '
    '======================================================================================================================================================================
    Private Sub ModifyFiller(ByVal id As Integer)
        ' The row index, or -1 for a new entry, is handed to frmFiller, which is shown modally and
        ' disposed. loadTitle(0) then runs once the dialog has closed.
        Dim frm As New frmFiller
        frm.rowID = id
        frm.ShowDialog()
        frm.Dispose()
        '
        ' Reload the latest filler recipes on the recipe list box.
        '
        loadTitle(0)
    End Sub

    ''' <summary>
    ''' Pressing Enter opens the recipe whose 1-based number is typed, mapping number N to list and
    ''' row index N-1; for example, 3 opens index 2. Numbers outside 1..item count clear the box.
    ''' Non-numeric text makes Integer.Parse throw, which falls to errHandle.
    ''' </summary>
    Private Sub txtEditRecipe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditRecipe.KeyDown
        Dim currentCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            If txtEditRecipe.Text <> "" Then
                If e.KeyCode = Keys.Enter Then
                    Dim recipeNum As Integer = Integer.Parse(txtEditRecipe.Text)
                    If recipeNum <= 0 _
                        OrElse recipeNum > listRecipe.Items.Count Then
                        MessageBox.Show(recipeNum & " is a invalid number!")
                        txtEditRecipe.Text = ""
                        txtEditRecipe.Focus()
                    Else
                        Dim myItem As myList = listRecipe.Items(recipeNum - 1)
                        recipeID = myItem.ItemData
                        rowID = recipeNum - 1
                        LoadRecipeDs(categoryID)
                        BindingRecipe(rowID)
                        Panel1.Visible = False
                        Panel2.Visible = False
                        Panel3.Visible = True
                    End If
                End If
            End If
        Catch
            errHandle()
        End Try
        Cursor.Current = currentCursor
    End Sub

    '======================================================================================================================================================================
    ' Begin of routine
    ' End 3/21/2009
    '======================================================================================================================================================================

    Private Sub LoadRecipeDs(ByVal category As Integer)

        ' Shows the selected section's name, toggles the notes panel from recipeNotes, and refills
        ' tbRecipe with every CusRecipes row of the given category in Sequency order, using a new
        ' daRecipe adapter.
        Dim currentCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            '
            ' Display the category and the toogle the notes textbox.
            '
            Dim myItem As myList = listSection.Items(listSection.SelectedIndex)
            ' Ampersands are doubled so the label shows them literally instead of treating them as
            ' mnemonic markers.
            lblCategory.Text = "Section: " & myItem.Name.Replace("&", "&&")
            If recipeNotes = "Y" Then
                plNotes.Visible = True
            Else
                plNotes.Visible = False
            End If

            '
            ' Retrieve all records of this category in CusRecipes into the recipe table.
            '
            Dim mycn As New OleDbConnection(strConn)
            Dim str As String = "SELECT id,Category,Title,Subtitle,Subheading,Ingredients,Method, Submitter,RecipeNotes,Symbol,MultiPart,Sequency FROM CusRecipes WHERE Category=" & category & " ORDER BY Sequency"
            Dim mycm As OleDbCommand = New OleDbCommand(str, mycn)
            ' A new table replaces the old one on every call, so any unsaved edits in the previous
            ' tbRecipe are discarded.
            tbRecipe = New DataTable
            daRecipe = New OleDbDataAdapter(mycm)
            Dim myBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(daRecipe)
            ' Calling GetUpdateCommand builds the update command now, so a select the builder
            ' cannot handle fails inside this Try rather than at a later daRecipe.Update.
            myBuilder.GetUpdateCommand()
            daRecipe.Fill(tbRecipe)
        Catch
            errHandle()
        End Try

        Cursor.Current = currentCursor
    End Sub

    Private Sub LoadMultiPart(ByVal rid As Integer)

        Try
            '
            ' Retrieve all records of this recipe in CusRecipeTemp into the multipart table.
            '
            Dim mycn As New OleDbConnection(strConn)
            ' Follows the same pattern as LoadRecipeDs, but for the CusRecipeTemp rows of one
            ' recipe, loaded into tbMultipart through daMultipart.
            Dim str As String = "SELECT id,RecipeID,Subheading,Ingredients,Method FROM CusRecipeTemp WHERE RecipeID=" & rid
            Dim mycm As OleDbCommand = New OleDbCommand(str, mycn)
            tbMultipart = New DataTable
            daMultipart = New OleDbDataAdapter(mycm)
            Dim myBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(daMultipart)
            myBuilder.GetUpdateCommand()
            daMultipart.Fill(tbMultipart)

        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Clears every field and then copies row rowID of tbRecipe into the controls. The rid argument
    ''' only selects the new-recipe path, so callers opening an existing row must set rowID to the
    ''' same index first.
    ''' </summary>
    Private Sub BindingRecipe(ByVal rid As Integer)

        Try
            ckMultiPart.Checked = False
            txtTitle.Clear()
            txtSubtitle.Clear()
            pbSymbol.Image = Nothing
            txtSubheading.Clear()
            txtIngredients.Clear()
            txtMethod.Clear()
            txtNotes.Clear()
            txtSubmitter.Clear()
            btnRecpad.Visible = False

            If rid = -1 OrElse rid >= tbRecipe.Rows.Count Then
                ' Add a blank recipe to the list box if you add a new recipe.
                newRecipe = True
                ' The new row gets the category, a blank title and a Sequency from getSequency. It
                ' is saved at once through daRecipe, and the table is then reloaded so it holds
                ' the stored row.
                Dim NewRow As DataRow = tbRecipe.NewRow()
                NewRow("Category") = categoryID
                NewRow("Title") = ""
                NewRow("Sequency") = getSequency(categoryID)
                tbRecipe.Rows.Add(NewRow)
                ' Ending the current edit on the form's binding for tbRecipe ensures that
                ' GetChanges sees every pending change.
                BindingContext(tbRecipe).EndCurrentEdit()
                Dim changes As DataTable = New DataTable
                changes = tbRecipe.GetChanges()
                If Not changes Is Nothing Then
                    daRecipe.Update(changes)
                End If
                changes.Dispose()

                LoadRecipeDs(categoryID)
                ' The new recipe is taken to be the last row, which is where it lands when its
                ' Sequency sorts after every existing one.
                rowID = tbRecipe.Rows.Count - 1
            End If

            ' DBNull is tested first because comparing DBNull with "Y" would throw.
            If Not IsDBNull(tbRecipe.Rows(rowID).Item("MultiPart")) _
                AndAlso tbRecipe.Rows(rowID).Item("MultiPart") = "Y" Then
                ckMultiPart.Checked = True
            Else
                ckMultiPart.Checked = False
            End If


            If Not IsDBNull(tbRecipe.Rows(rowID).Item("Symbol")) _
                AndAlso tbRecipe.Rows(rowID).Item("Symbol") <> "" Then
                ' The Symbol code names a bitmap in the application folder; for example, Symbol
                ' "7" loads FCSYM7.bmp. A missing file throws and ends the binding in errHandle.
                pbSymbol.Image = Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "FCSYM" & _
                                                      tbRecipe.Rows(rowID).Item("Symbol") & ".bmp"))
            Else
                pbSymbol.Image = Nothing
            End If

            ' The displayed recipe number is 1-based, matching the numbers accepted by
            ' txtEditRecipe.
            lblRecipeNum.Text = rowID + 1

            txtTitle.Text = IIf(IsDBNull(tbRecipe.Rows(rowID).Item("Title")), "", tbRecipe.Rows(rowID).Item("Title"))
            txtSubtitle.Text = IIf(IsDBNull(tbRecipe.Rows(rowID).Item("Subtitle")), "", tbRecipe.Rows(rowID).Item("Subtitle"))

            ' For a multi-part recipe, the ingredient and method boxes stay cleared, and
            ' plMultipart visibility is not changed here.
            If ckMultiPart.Checked = False Then
                plMultipart.Visible = False
                txtIngredients.Text = IIf(IsDBNull(tbRecipe.Rows(rowID).Item("Ingredients")), "", tbRecipe.Rows(rowID).Item("Ingredients"))
                txtMethod.Text = IIf(IsDBNull(tbRecipe.Rows(rowID).Item("Method")), "", tbRecipe.Rows(rowID).Item("Method"))
            End If

            txtNotes.Text = IIf(IsDBNull(tbRecipe.Rows(rowID).Item("RecipeNotes")), "", tbRecipe.Rows(rowID).Item("RecipeNotes"))

            txtSubmitter.Text = IIf(IsDBNull(tbRecipe.Rows(rowID).Item("Submitter")), "", tbRecipe.Rows(rowID).Item("Submitter"))

            ' The button appears only on the last row with an empty title, which is the state of a
            ' just-added recipe.
            If rowID = tbRecipe.Rows.Count - 1 AndAlso _
                txtTitle.Text = "" Then
                btnRecpad.Visible = True
            End If
            ' Disabling the section list keeps the user from changing listSection, which
            ' LoadRecipeDs reads, while a recipe is open.
            listSection.Enabled = False
        Catch
            errHandle()
        End Try
    End Sub


End Class

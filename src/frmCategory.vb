''' <summary>
''' Lets the user choose a divider scheme for the current book (g_bookid), switch recipe notes, text
''' filler and a mail-order coupon on or off, and edit the book's lettered divider sections.
''' Book-level flags live in the OPPINQ row whose id is g_bookid. Sections live in CusCategory rows
''' with that BookID, lettered A, B, C and so on in CategoryID. Loading runs showCategory, which
''' calls CheckNotes (and LoadCoupon when the coupon is on) and then loadDiv, which binds the grid
''' through BindingDivider. Every add, delete or move of a section is written through divDa at once
''' and then reloaded with loadDiv. The shared globals category, g_TextFiller, g_Coupon and
''' recipeNotes carry state between handlers, and Save, Back and Delete each end by opening another
''' MDI child and closing this form.
''' </summary>
Public Class frmCategory

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds the CusCategory table last filled by loadDiv, replaced on every reload. Its rows
    ''' arrive in CategoryID order, so row index i carries letter Chr(65 + i); the add, delete and
    ''' move handlers index rows on that basis.
    ''' </summary>
    Private divDs As DataSet
    ''' <summary>
    ''' Adapter created by loadDiv. A command builder is attached to it, and every section change is
    ''' written back through it.
    ''' </summary>
    Private divDa As OleDb.OleDbDataAdapter
    Private hasRecipe As Boolean = False
    ''' <summary>
    ''' Display name of the current scheme, set by showCategory. cbNotes_CheckedChanged reuses it to
    ''' rebuild the setting label without reading the database again.
    ''' </summary>
    Private cg As String
    ''' <summary>
    ''' Sets the help text, then builds all on-screen state from the database through showCategory.
    ''' </summary>
    Private Sub frmCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDesc.Text = "Before you can begin typing your recipes, you must first determine divider settings and decide if you would like to include the Recipe Notes options. " & vbCrLf & _
        "Rennovio Color Divider sets have pre-defined divider titles that cannot be changed. You can set up your own custom divider titles if you select Rennovio Black and White Dividers, Custom Black and White Dividers or Custom Color Dividers." & vbCrLf & _
        "Click Save Your Book Settings button to save the changes or Back to Main Page button to go back to the Main Page."
        showCategory()
    End Sub
    ''' <summary>
    ''' Maps the global category code to a display name, a checked radio button and panel
    ''' visibility, then reloads the flags and the sections. Setting a radio here raises
    ''' rbDiv_CheckedChanged. Because category already matches the button, that handler does not
    ''' prompt; it only refreshes the panels and help text, or, for the custom schemes, writes the
    ''' same code again. Callers must set category before calling.
    ''' </summary>
    Private Sub showCategory()
        ' Saves the current cursor so the wait cursor can be undone at the end. Errors go to
        ' errHandle, and the cursor is still restored afterwards.
        Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            cg = ""
            ' Example: "CCD" gives cg "Custom Color Dividers", checks rbCCD and shows the manual
            ' section panel.
            Select Case category
                Case "FCD"
                    cg = "Rennovio Color Dividers"
                    rbFCD.Checked = True
                    plManul.Visible = False
                    dgDivider.ReadOnly = False
                Case "FBD"
                    cg = "Rennovio Black/White Dividers"
                    rbFBD.Checked = True
                    plManul.Visible = True
                Case "CCD"
                    cg = "Custom Color Dividers"
                    rbCCD.Checked = True
                    plManul.Visible = True
                Case "CBD"
                    cg = "Custom Black/White Dividers"
                    rbCBD.Checked = True
                    plManul.Visible = True
                ' Reached for "" (after btnClear) and for any unrecognised code. Clearing all four
                ' radios means the next click on any of them takes the first-time path in
                ' rbDiv_CheckedChanged.
                Case Else
                    cg = "UNKNOWN"
                    rbFCD.Checked = False
                    rbFBD.Checked = False
                    rbCCD.Checked = False
                    rbCBD.Checked = False
                    plManul.Visible = False
            End Select
            ' The label is set fresh here and CheckNotes appends " With/Without Recipe Notes" to
            ' it, so this line must come before CheckNotes.
            lblSetting.Text = "Your current setting is: " & cg
            Call CheckNotes()
            ' Runs last, so BindingDivider sees the category that was just applied.
            Call loadDiv()
        Catch
            errHandle()
        End Try
        Windows.Forms.Cursor.Current = wc
    End Sub
    ''' <summary>
    ''' Reads the notes, filler and coupon flags from the book's OPPINQ row into globals and mirrors
    ''' them into the check boxes. recipeNotes and g_TextFiller are cleared first, so with no
    ''' matching row they stay "" and test as not "Y". A null filler or coupon value reads as "N".
    ''' Each check box assignment that changes the box's value raises that box's CheckedChanged
    ''' handler, which writes the flag back to OPPINQ.
    ''' </summary>
    Private Sub CheckNotes()
        recipeNotes = ""
        g_TextFiller = ""
        Dim cmd As OleDb.OleDbCommand
        Dim cn As New OleDb.OleDbConnection(strConn)
        Dim rdr As OleDb.OleDbDataReader
        Dim sqlstr As String = "SELECT RecipeNotes,TextFiller,Coupon FROM OPPINQ WHERE id=" & g_bookid
        cmd = New OleDb.OleDbCommand(sqlstr, cn)
        cn.Open()
        rdr = cmd.ExecuteReader
        ' If more than one row matched, the values from the last row read are kept.
        While rdr.Read
            recipeNotes = CType(IIf(rdr.IsDBNull(0), "", rdr(0)), String)
            g_TextFiller = CType(IIf(rdr.IsDBNull(1), "N", rdr(1)), String)
            g_Coupon = CType(IIf(rdr.IsDBNull(2), "N", rdr(2)), String)
        End While
        rdr.Close()
        cn.Close()
        If recipeNotes = "Y" Then
            lblSetting.Text &= " With Recipe Notes"
            cbNotes.Checked = True
        Else
            lblSetting.Text &= " Without Recipe Notes"
            cbNotes.Checked = False
        End If
        If g_TextFiller = "Y" Then
            cbFiller.Checked = True
        Else
            cbFiller.Checked = False
        End If
        ' cbMail is checked before LoadCoupon runs. Its handler therefore fires with "Y", which
        ' does not clear the text boxes, and LoadCoupon then fills them.
        If g_Coupon = "Y" Then
            cbMail.Checked = True
            gbCoupon.Visible = True
            LoadCoupon()
        Else
            cbMail.Checked = False
            gbCoupon.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Refills a new DataSet with the book's sections ordered by CategoryID and rebuilds the
    ''' adapter's commands. The command builder uses the id key column from the SELECT to form its
    ''' WHERE clauses and also supplies INSERT and DELETE when Update runs. It is called after every
    ''' add, delete and move, so the table always returns to contiguous A, B, C order with no
    ''' pending row states.
    ''' </summary>
    Private Sub loadDiv()
        Try
            divDs = New DataSet
            Dim cmd As OleDb.OleDbCommand
            Dim cmdB As OleDb.OleDbCommandBuilder
            Dim cn As New OleDb.OleDbConnection(strConn)
            Dim sqlstr As String = "SELECT id,CategoryID,Category,BookID FROM CusCategory WHERE BookID=" & g_bookid & " ORDER BY CategoryID"
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            divDa = New OleDb.OleDbDataAdapter(cmd)

            ' The table is named "CusCategory" here. BindingDivider's table style mapping and the
            ' BindingContext lookups in the handlers depend on that name.
            divDa.Fill(divDs, "CusCategory")
            cmdB = New OleDb.OleDbCommandBuilder(divDa)
            divDa.UpdateCommand = cmdB.GetUpdateCommand()

            Call BindingDivider(divDs)
        Catch
            errHandle()
        End Try
    End Sub
    ''' <summary>
    ''' Binds the section grid. For "FBD" the add box is disabled once exactly 10 sections exist.
    ''' The view forbids adding or deleting rows in the grid, so structural changes go only through
    ''' the text boxes. For "FCD" the titles are not editable.
    ''' </summary>
    Private Sub BindingDivider(ByVal ds As DataSet)
        If category = "FBD" Then
            If ds.Tables(0).Rows.Count = 10 Then
                txtAddSection.Enabled = False
            Else
                txtAddSection.Enabled = True
            End If
        Else
            txtAddSection.Enabled = True
        End If
        Dim dataView As DataView = ds.Tables(0).DefaultView
        dataView.AllowDelete = False
        dataView.AllowNew = False
        If category = "FCD" Then
            dataView.AllowEdit = False
        Else
            dataView.AllowEdit = True
        End If


        dataView.Sort = "CategoryID"
        dgDivider.DataSource = dataView
        ' Clearing the table styles first stops repeated loadDiv calls from adding a second style
        ' with the same mapping name, which the styles collection would reject.
        dgDivider.TableStyles.Clear()

        Dim tableStyle As New DataGridTableStyle
        ' The style only applies when its MappingName equals the bound table's name,
        ' "CusCategory".
        tableStyle.MappingName = dataView.Table.TableName
        tableStyle.RowHeadersVisible = False
        ' The cells take the table style's colour, black, as on Windows: Mono paints them in the
        ' grid's own colour, which the designer set to white.
        dgDivider.ForeColor = SystemColors.WindowText

        Dim columnSection As New DataGridTextBoxColumn
        With columnSection
            ' The letter column is read-only, so letters change only through the delete and move
            ' renumbering.
            .MappingName = "CategoryID"
            .Width = 20
            .ReadOnly = True
            .Alignment = HorizontalAlignment.Center
        End With

        Dim columnText As New DataGridTextBoxColumn
        With columnText
            .MappingName = "Category"
            .Width = 260
        End With

        tableStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {columnSection, columnText})
        dgDivider.TableStyles.Add(tableStyle)
    End Sub
    ''' <summary>
    ''' Copies the six coupon fields from the book's OPPINQ row into the text boxes. A null field
    ''' becomes an empty string.
    ''' </summary>
    Private Sub LoadCoupon()
        Dim cmd As OleDb.OleDbCommand
        Dim cn As New OleDb.OleDbConnection(strConn)
        Dim dr As OleDb.OleDbDataReader
        Dim sqlstr As String = "SELECT Price,SH,Name,Address1,Address2,CS FROM OPPINQ WHERE id=" & g_bookid
        cmd = New OleDb.OleDbCommand(sqlstr, cn)
        cn.Open()
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            While dr.Read
                txtPrice.Text = CType(IIf(dr.IsDBNull(0), "", dr(0)), String)
                txtSH.Text = CType(IIf(dr.IsDBNull(1), "", dr(1)), String)
                txtName.Text = CType(IIf(dr.IsDBNull(2), "", dr(2)), String)
                txtAdd1.Text = CType(IIf(dr.IsDBNull(3), "", dr(3)), String)
                txtAdd2.Text = CType(IIf(dr.IsDBNull(4), "", dr(4)), String)
                txtCS.Text = CType(IIf(dr.IsDBNull(5), "", dr(5)), String)
            End While
        End If
        dr.Close()
        cn.Close()
        cn.Dispose()
    End Sub
    ''' <summary>
    ''' Handles all four scheme radio buttons. It reads the state of every button rather than the
    ''' sender, so any firing reflects the button that is now checked, and a firing in which none is
    ''' checked does nothing. Changing scheme deletes the book's CusCategory rows, except when
    ''' moving among "", "CCD" and "CBD". The new code is stored with insertCategory and the form is
    ''' rebuilt with showCategory. If the user declines, the previous radio is re-checked. That
    ''' re-check raises this handler again, which finds category matching and only refreshes the
    ''' form.
    ''' </summary>
    Private Sub rbDiv_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCBD.CheckedChanged, rbCCD.CheckedChanged, rbFBD.CheckedChanged, rbFCD.CheckedChanged
        Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Dim msg As Integer
            If rbFCD.Checked = True Then
                ' Switching to the fixed color set from another scheme asks first. Yes wipes the
                ' sections and writes the seven fixed sections A through G.
                If category <> "FCD" AndAlso category <> "" Then
                    msg = MessageBox.Show("You will lose all section name you entered if you change divider setting." & vbCrLf & _
                        "Do you still want to change setting?", "Change Setting", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    If msg = DialogResult.Yes Then
                        Dim cmd As OleDb.OleDbCommand
                        Dim cn As New OleDb.OleDbConnection(strConn)
                        Dim sqlstr1 As String = "DELETE FROM CusCategory WHERE BookID=" & g_bookid
                        cmd = New OleDb.OleDbCommand(sqlstr1, cn)
                        cn.Open()
                        cmd.ExecuteNonQuery()
                        cn.Close()
                        ' category is updated before insertCategory, so the code stored in OPPINQ
                        ' matches the newly inserted rows.
                        category = "FCD"
                        Dim sect As String = "Appetizers, Relishes & Pickles"
                        Dim sqlstr As String = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                        g_bookid & ",'A','" & sect & "')"
                        cmd = New OleDb.OleDbCommand(sqlstr, cn)
                        cn.Open()
                        cmd.ExecuteNonQuery()

                        sect = "Soups, Salads & Sauces"
                        sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                        g_bookid & ",'B','" & sect & "')"
                        cmd = New OleDb.OleDbCommand(sqlstr, cn)
                        cmd.ExecuteNonQuery()

                        sect = "Meats & Main Dishes"
                        sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                        g_bookid & ",'C','" & sect & "')"
                        cmd = New OleDb.OleDbCommand(sqlstr, cn)
                        cmd.ExecuteNonQuery()

                        sect = "Vegetables"
                        sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                        g_bookid & ",'D','" & sect & "')"
                        cmd = New OleDb.OleDbCommand(sqlstr, cn)
                        cmd.ExecuteNonQuery()

                        sect = "Breads, Rolls & Pastries"
                        sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                        g_bookid & ",'E','" & sect & "')"
                        cmd = New OleDb.OleDbCommand(sqlstr, cn)
                        cmd.ExecuteNonQuery()

                        sect = "Cakes, Cookies & Desserts"
                        sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                        g_bookid & ",'F','" & sect & "')"
                        cmd = New OleDb.OleDbCommand(sqlstr, cn)
                        cmd.ExecuteNonQuery()

                        sect = "Beverages, Microwave & Miscellaneous"
                        sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                        g_bookid & ",'G','" & sect & "')"
                        cmd = New OleDb.OleDbCommand(sqlstr, cn)
                        cmd.ExecuteNonQuery()
                        cn.Close()

                        ' Stores "FCD" in OPPINQ.Category. showCategory then reloads the labels,
                        ' flags and grid from the database.
                        Call insertCategory(category)

                        lblDesc.Text = "Before you can begin typing your recipes, you must first determine divider setting and determine if you would like to include the Recipe Notes option. Rennovio Color Divider Set has pre-defined divider titles and cannot be changed. Rennovio Black/White Dividers have up to 8 custom section titles. Recipe Notes option is not available for recipe formats 3, 4 and 5." & vbCrLf & _
                         "Set/Change divider setting by selecting one of the section options. " & vbCrLf & _
                         "After finishing this process, Click 'Save Your Divider Setting' OR 'Back To Main Page' button."

                        Call showCategory()
                    Else
                        ' Declined: restores the radio for the stored code. Exit Sub skips the
                        ' shared panel code below and the cursor reset at the end, so the cursor
                        ' is restored by hand.
                        Select Case category
                            Case "FCD"
                                rbFCD.Checked = True
                            Case "FBD"
                                rbFBD.Checked = True
                            Case "CCD"
                                rbCCD.Checked = True
                            Case "CBD"
                                rbCBD.Checked = True
                        End Select
                        Windows.Forms.Cursor.Current = wc
                        Exit Sub
                    End If
                ElseIf category = "" Then
                    Dim cmd As OleDb.OleDbCommand
                    Dim cn As New OleDb.OleDbConnection(strConn)
                    category = "FCD"
                    Dim sqlstr2 As String = "DELETE FROM CusCategory WHERE BookID=" & g_bookid
                    cmd = New OleDb.OleDbCommand(sqlstr2, cn)
                    cn.Open()
                    cmd.ExecuteNonQuery()
                    cn.Close()

                    Dim sect As String = "Appetizers, Relishes & Pickles"
                    Dim sqlstr As String = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                    g_bookid & ",'A','" & sect & "')"
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cn.Open()
                    cmd.ExecuteNonQuery()

                    sect = "Soups, Salads & Sauces"
                    sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                    g_bookid & ",'B','" & sect & "')"
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cmd.ExecuteNonQuery()

                    sect = "Meats & Main Dishes"
                    sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                    g_bookid & ",'C','" & sect & "')"
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cmd.ExecuteNonQuery()

                    sect = "Vegetables"
                    sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                    g_bookid & ",'D','" & sect & "')"
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cmd.ExecuteNonQuery()

                    sect = "Breads, Rolls & Pastries"
                    sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                    g_bookid & ",'E','" & sect & "')"
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cmd.ExecuteNonQuery()

                    sect = "Cakes, Cookies & Desserts"
                    sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                    g_bookid & ",'F','" & sect & "')"
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cmd.ExecuteNonQuery()

                    sect = "Beverages, Microwave & Miscellaneous"
                    sqlstr = "INSERT INTO CusCategory(BookID,CategoryID,Category) VALUES(" & _
                    g_bookid & ",'G','" & sect & "')"
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cmd.ExecuteNonQuery()
                    cn.Close()

                    Call insertCategory(category)

                    lblDesc.Text = "Before you can begin typing your recipes, you must first determine divider setting and determine if you would like to include the Recipe Notes option. Rennovio Color Divider Set has pre-defined divider titles and cannot be changed. Rennovio Black/White Dividers have up to 8 custom section titles. Recipe Notes option is not available for recipe formats 3, 4 and 5." & vbCrLf & _
                    "Set/Change divider setting by selecting one of the section options. " & vbCrLf & _
                    "After finishing this process, Click 'Save Your Divider Setting' OR 'Back To Main Page' button."
                    Call showCategory()
                End If
                ' The fixed set is shown but locked: the grid is disabled and the add/delete/move
                ' panel is hidden.
                dgDivider.Enabled = False
                plManul.Visible = False
            End If
            If rbFBD.Checked = True OrElse rbCCD.Checked = True OrElse rbCBD.Checked = True Then
                ' Moving to "FBD" from any other code, including "", asks first. Yes deletes every
                ' section and inserts none, so the user then adds up to the limit that
                ' BindingDivider enforces.
                If rbFBD.Checked = True AndAlso category <> "FBD" Then
                    msg = MessageBox.Show("You will lose all recipes you entered if you change divider setting." & vbCrLf & _
                        "Do you still want to change setting?", "Change Setting", MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                    If msg = DialogResult.Yes Then
                        category = "FBD"
                        Dim cmd As OleDb.OleDbCommand
                        Dim cn As New OleDb.OleDbConnection(strConn)
                        Dim sqlstr1 As String = "DELETE FROM CusCategory WHERE BookID=" & g_bookid
                        cmd = New OleDb.OleDbCommand(sqlstr1, cn)
                        cn.Open()
                        cmd.ExecuteNonQuery()
                        cn.Close()

                        Call insertCategory(category)
                        Call showCategory()
                    Else
                        Select Case category
                            Case "FCD"
                                rbFCD.Checked = True
                            Case "FBD"
                                rbFBD.Checked = True
                            Case "CCD"
                                rbCCD.Checked = True
                            Case "CBD"
                                rbCBD.Checked = True
                        End Select
                        Windows.Forms.Cursor.Current = wc
                        Exit Sub
                    End If
                End If
                ' For "CCD" or "CBD", coming from a fixed scheme asks and wipes the sections.
                ' Coming from "", "CCD" or "CBD" only rewrites the stored code and keeps the
                ' sections; for example, switching CCD to CBD keeps every title.
                If rbCCD.Checked = True OrElse rbCBD.Checked = True Then
                    If category = "FCD" OrElse category = "FBD" Then
                        msg = MessageBox.Show("You will lose all recipes you entered if you change divider setting." & vbCrLf & _
                            "Do you still want to change setting?", "Change Setting", MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                        If msg = DialogResult.Yes Then
                            If rbCCD.Checked = True Then category = "CCD"
                            If rbCBD.Checked = True Then category = "CBD"

                            Dim cmd As OleDb.OleDbCommand
                            Dim cn As New OleDb.OleDbConnection(strConn)
                            Dim sqlstr1 As String = "DELETE FROM CusCategory WHERE BookID=" & g_bookid
                            cmd = New OleDb.OleDbCommand(sqlstr1, cn)
                            cn.Open()
                            cmd.ExecuteNonQuery()
                            cn.Close()

                            Call insertCategory(category)
                            Call showCategory()
                        Else
                            Select Case category
                                Case "FCD"
                                    rbFCD.Checked = True
                                Case "FBD"
                                    rbFBD.Checked = True
                                Case "CCD"
                                    rbCCD.Checked = True
                                Case "CBD"
                                    rbCBD.Checked = True
                            End Select
                            Windows.Forms.Cursor.Current = wc
                            Exit Sub
                        End If
                    Else
                        ' This branch also runs when category already equals the choice, such as
                        ' the firing raised by showCategory. It then writes the same code and
                        ' reloads once more. There is no loop, because the radio is already
                        ' checked and setting it again raises no event.
                        If rbCCD.Checked = True Then category = "CCD"
                        If rbCBD.Checked = True Then category = "CBD"
                        Call insertCategory(category)
                        Call showCategory()
                    End If
                End If
                ' Any non-fixed scheme enables the grid for title edits and shows the manual
                ' section panel.
                dgDivider.Enabled = True
                plManul.Visible = True
                lblDesc.Text = "You can add/delete/move sections by entering information in the related Text Box and pressing the ENTER key." & vbCrLf & _
                    "You can add/move a section anytime, but you CANNOT delete a section if you have added a recipe." & vbCrLf & _
                    "If you want to change a section title, click the Section Title in 'Your Dividers' box or use the Tab key to highlight the section title, then change it to what you want. Click 'Save Your Divider Setting' Button after you have finished."
            End If
        Catch
            errHandle()
        End Try
        Windows.Forms.Cursor.Current = wc
    End Sub
    ''' <summary>
    ''' Writes the scheme code passed in into the book's OPPINQ.Category. The parameter is the code,
    ''' not a cursor.
    ''' </summary>
    Private Sub insertCategory(ByVal wc As String)
        Dim cmd As OleDb.OleDbCommand
        Dim cn As New OleDb.OleDbConnection(strConn)
        Dim sqlstr As String = "UPDATE OPPINQ SET Category='" & wc & "' WHERE id=" & g_bookid
        cmd = New OleDb.OleDbCommand(sqlstr, cn)
        cn.Open()
        cmd.ExecuteNonQuery()
        cn.Close()
    End Sub
    ''' <summary>
    ''' Writes the check box state as "Y" or "N" to OPPINQ.RecipeNotes and rebuilds the setting
    ''' label from cg. This also fires when CheckNotes changes the box, writing back the value just
    ''' read.
    ''' </summary>
    Private Sub cbNotes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbNotes.CheckedChanged
        Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Dim cmd As OleDb.OleDbCommand
            Dim cn As OleDb.OleDbConnection
            Dim sqlstr As String
            Dim ncg As String
            If cbNotes.Checked Then
                ncg = "Y"
            Else
                ncg = "N"
            End If
            cn = New OleDb.OleDbConnection(strConn)
            sqlstr = "UPDATE OPPINQ SET RecipeNotes='" & ncg & "' WHERE id=" & g_bookid
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
            cn.Close()
            lblSetting.Text = "Your current setting is: " & cg & IIf(ncg = "Y", " With Recipe Notes", " Without Recipe Notes")
        Catch
            errHandle()
        End Try
        Windows.Forms.Cursor.Current = wc
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            ' Ends any pending edit on the CusCategory binding, so edited titles are final before
            ' GetChanges looks for them.
            Me.BindingContext(divDs, "CusCategory").EndCurrentEdit()
            ' GetChanges returns Nothing when nothing changed. The update and the confirmation
            ' message are then skipped, but the coupon save and navigation still run.
            Dim changes As DataSet = divDs.GetChanges()
            If Not changes Is Nothing Then
                divDa.Update(changes.Tables(0))
                MessageBox.Show("All Settings Have Been Saved!")
            End If
            ' Coupon fields are saved only while g_Coupon is "Y". cbMail_CheckedChanged sets
            ' g_Coupon after its database write succeeds.
            If g_Coupon = "Y" Then SaveCoupon()
            ' Opens the start form as an MDI child of this form's parent, sized to the parent's
            ' client area less 8 pixels each way, then closes this form.
            Dim df As Form = Me.ParentForm
            Dim frm As New frmStart
            frm.MdiParent = df
            frm.Width = df.DisplayRectangle.Width - 8
            frm.Height = df.DisplayRectangle.Height - 8
            frm.Show()
            Me.Close()
        Catch
            errHandle()
        End Try
        Windows.Forms.Cursor.Current = wc
    End Sub
    ''' <summary>
    ''' Writes the six coupon text boxes to the book's OPPINQ row. OleDb binds "?" placeholders by
    ''' position, not by name, so the AddWithValue calls must stay in the same order as the SET
    ''' list.
    ''' </summary>
    Private Sub SaveCoupon()
        ' Both branches give the trimmed text, so a whitespace-only entry is stored as "".
        Dim Price As String = IIf(txtPrice.Text = "", "", txtPrice.Text.Trim)
        Dim SH As String = IIf(txtSH.Text = "", "", txtSH.Text.Trim)
        Dim Name As String = txtName.Text.Trim
        Dim Add1 As String = txtAdd1.Text.Trim
        Dim Add2 As String = txtAdd2.Text.Trim
        Dim CS As String = txtCS.Text.Trim
        Dim cn As New OleDb.OleDbConnection(strConn)
        Dim sqlstr As String = "UPDATE OPPINQ SET Price=?,SH=?,Name=?,Address1=?,Address2=?,CS=? WHERE id=" & g_bookid
        Dim cmd As New OleDb.OleDbCommand(sqlstr, cn)
        cmd.Parameters.AddWithValue("Price", Price)
        cmd.Parameters.AddWithValue("SH", SH)
        cmd.Parameters.AddWithValue("Name", Name)
        cmd.Parameters.AddWithValue("Address1", Add1)
        cmd.Parameters.AddWithValue("Address2", Add2)
        cmd.Parameters.AddWithValue("CS", CS)
        cn.Open()
        cmd.ExecuteNonQuery()
        cn.Close()
        cn.Dispose()
    End Sub
    ''' <summary>
    ''' Leaves without writing pending grid edits or coupon text. The dataset is disposed, and the
    ''' start form is opened the same way btnSave does it.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            divDs.Dispose()
            Dim df As Form = Me.ParentForm
            Dim frm As New frmStart
            frm.MdiParent = df
            frm.Width = df.DisplayRectangle.Width - 8
            frm.Height = df.DisplayRectangle.Height - 8
            frm.Show()
            Me.Close()
            Windows.Forms.Cursor.Current = wc
        Catch
            errHandle()
        End Try
    End Sub
    ''' <summary>
    ''' Enter with text appends a section after the last one and writes it at once.
    ''' </summary>
    Private Sub txtAddSection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAddSection.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtAddSection.Text <> "" Then
                Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Try
                    Dim totNum As Integer = divDs.Tables(0).Rows.Count
                    ' The letter is the next one after the current count. Example: with sections
                    ' A, B and C, totNum is 3 and the new row gets Chr(68) = "D".
                    Dim catID As String = Chr(totNum + 65)
                    ' Column indexes follow the SELECT in loadDiv: 1 is CategoryID, 2 is Category
                    ' and 3 is BookID. The id column (0) is left unset.
                    Dim dr As DataRow = divDs.Tables(0).NewRow
                    dr(1) = catID
                    dr(2) = txtAddSection.Text.Trim
                    dr(3) = g_bookid
                    divDs.Tables(0).Rows.Add(dr)
                    Me.BindingContext(divDs, "CusCategory").EndCurrentEdit()
                    ' GetChanges covers every pending change in divDs, so unsaved title edits in
                    ' the grid are written together with the new row.
                    Dim changes As DataSet = divDs.GetChanges()
                    divDa.Update(changes.Tables(0))
                    changes.Dispose()
                    ' Reloading restores contiguous letter order and clears row states before the
                    ' next edit.
                    Call loadDiv()
                    txtAddSection.Text = ""
                    txtAddSection.Focus()
                Catch
                    errHandle()
                End Try
                Windows.Forms.Cursor.Current = wc
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter with a letter deletes that section and shifts every later letter down by one, then
    ''' writes and reloads.
    ''' </summary>
    Private Sub txtDelSection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDelSection.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtDelSection.Text <> "" Then
                Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Try
                    Dim totNum As Integer = divDs.Tables(0).Rows.Count
                    ' Asc takes the first character after upper-casing and trimming, so "c" gives
                    ' 67. A whitespace-only entry leaves an empty string, which makes Asc raise an
                    ' error that errHandle receives.
                    Dim secNum As Integer = Asc(txtDelSection.Text.ToUpper.Trim)
                    ' Only letters of existing sections pass. With 5 sections, 65 to 69 (A to E)
                    ' are accepted.
                    If secNum < 65 OrElse secNum >= 65 + totNum Then
                        MessageBox.Show("You must enter a section between A-Z" & vbCrLf & _
                                        txtDelSection.Text & " is an invalid section number.", "", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                        txtDelSection.Text = ""
                        txtDelSection.Focus()
                        Exit Sub
                    End If
                    Dim dr As DataRow = divDs.Tables(0).Rows(secNum - 65)
                    dr.BeginEdit()
                    ' Delete on an unchanged row marks it Deleted but keeps it in Rows. The
                    ' indexes of later rows therefore stay valid for the renumbering loop below.
                    dr.Delete()
                    dr.EndEdit()
                    Dim re As Integer
                    ' Example: sections A to E, delete C. secNum is 67 and row 2 is deleted, so
                    ' the loop runs re = 3 to 4, renaming D to C and E to D.
                    For re = secNum - 64 To totNum - 1
                        divDs.Tables(0).Rows(re)("CategoryID") = Chr(re + 64)
                    Next
                    Me.BindingContext(divDs, "CusCategory").EndCurrentEdit()
                    Dim changes As DataSet = divDs.GetChanges()
                    divDa.Update(changes.Tables(0))
                    changes.Dispose()

                    Call loadDiv()
                    txtDelSection.Text = ""
                    txtDelSection.Focus()
                Catch
                    errHandle()
                End Try
                Windows.Forms.Cursor.Current = wc
            End If
        End If
    End Sub
    ''' <summary>
    ''' First step of a move: it only checks that the letter names an existing section and sends
    ''' focus to the target box. txtBeforeSection_KeyDown checks it again and performs the move.
    ''' </summary>
    Private Sub txtMoveSection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMoveSection.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtMoveSection.Text <> "" Then
                Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Try
                    Dim totNum As Integer = divDs.Tables(0).Rows.Count
                    Dim secNum As Integer = Asc(txtMoveSection.Text.ToUpper.Trim)
                    If secNum < 65 OrElse secNum >= 65 + totNum Then
                        MessageBox.Show("You must enter a section between A-Z" & vbCrLf & _
                                        txtMoveSection.Text & " is an invalid section number.", "", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                        txtMoveSection.Text = ""
                        txtMoveSection.Focus()
                        Exit Sub
                    End If
                    txtBeforeSection.Focus()

                Catch
                    errHandle()
                End Try
                Windows.Forms.Cursor.Current = wc
            End If
        End If
    End Sub
    ''' <summary>
    ''' Second step of a move: places the section named in txtMoveSection just before the one named
    ''' here, relettering the rows in between, then writes and reloads.
    ''' </summary>
    Private Sub txtBeforeSection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBeforeSection.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The guard checks the move box, not this box. An empty target makes Asc raise an
            ' error that errHandle receives.
            If txtMoveSection.Text <> "" Then
                Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Try
                    Dim totNum As Integer = divDs.Tables(0).Rows.Count
                    Dim secNum As Integer = Asc(txtMoveSection.Text.ToUpper.Trim)
                    Dim bsNum As Integer = Asc(txtBeforeSection.Text.ToUpper.Trim)
                    If secNum < 65 OrElse secNum >= 65 + totNum Then
                        MessageBox.Show("You must enter a section between A-Z" & vbCrLf & _
                                        txtMoveSection.Text & " is an invalid section number.", "", _
                                         MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                        txtMoveSection.Text = ""
                        txtMoveSection.Focus()
                        Exit Sub
                    End If
                    If bsNum < 65 OrElse bsNum >= 65 + totNum Then
                        MessageBox.Show("You must enter a section between A-Z" & vbCrLf & _
                                        txtBeforeSection.Text & " is an invalid section number.", "", _
                                         MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                        txtBeforeSection.Text = ""
                        txtBeforeSection.Focus()
                        Exit Sub
                    End If
                    If secNum = bsNum Then
                        MessageBox.Show("You CANNOT move section before itself", "", MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                         MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                        txtBeforeSection.Text = ""
                        txtBeforeSection.Focus()
                        Exit Sub
                    End If
                    ' Moving up: the moved row takes the target's letter, and rows from the target
                    ' up to just before the old position shift up one. Example: A to E, move D
                    ' before B. Row 3 becomes B, and the loop lp = 1 to 2 makes B into C and C
                    ' into D.
                    If bsNum < secNum Then
                        divDs.Tables(0).Rows(secNum - 65)(1) = Chr(bsNum)
                        Dim lp As Integer
                        For lp = bsNum - 65 To secNum - 66
                            divDs.Tables(0).Rows(lp)(1) = Chr(lp + 66)
                        Next
                    Else
                        ' Moving down: the moved row takes the letter just before the target, and
                        ' the rows between shift down one. Example: move B before E. Row 1 becomes
                        ' D, and lp = 2 to 3 makes C into B and D into C.
                        divDs.Tables(0).Rows(secNum - 65)(1) = Chr(bsNum - 1)
                        Dim lp As Integer
                        For lp = secNum - 64 To bsNum - 66
                            divDs.Tables(0).Rows(lp)(1) = Chr(lp + 64)
                        Next
                    End If
                    ' As in the add and delete handlers, GetChanges also carries any unsaved grid
                    ' title edits into this update.
                    Me.BindingContext(divDs, "CusCategory").EndCurrentEdit()
                    Dim changes As DataSet = divDs.GetChanges()
                    divDa.Update(changes.Tables(0))
                    changes.Dispose()

                    Call loadDiv()
                    txtBeforeSection.Text = ""
                    txtMoveSection.Text = ""
                    txtMoveSection.Focus()
                Catch
                    errHandle()
                End Try
                Windows.Forms.Cursor.Current = wc
            End If
        End If
    End Sub
    ''' <summary>
    ''' These buttons only move focus to their text box. Each action runs when Enter is pressed in
    ''' the box.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        txtAddSection.Focus()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        txtDelSection.Focus()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        txtMoveSection.Focus()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        txtBeforeSection.Focus()
    End Sub
    ''' <summary>
    ''' After a confirmation, removes the book's sections and text filler rows and resets its
    ''' scheme, notes, people, upload and filler fields in OPPINQ. Coupon fields are not touched.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Dim sqlstr As String
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim msg As Integer = MessageBox.Show("This will delete all recipes you entered and book settings" & vbCrLf & _
                "Are you sure that you want to do that?", "Clear Recipe", MessageBoxButtons.YesNo, MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            If msg = DialogResult.No Then
                Windows.Forms.Cursor.Current = wc
                Exit Sub
            End If
            Dim cmd As OleDb.OleDbCommand
            Dim cn As New OleDb.OleDbConnection(strConn)
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cn.Open()
            sqlstr = "DELETE FROM CusCategory WHERE BookID=" & g_bookid
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cmd.ExecuteNonQuery()

            sqlstr = "DELETE FROM TextFiller WHERE BookID=" & g_bookid
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cmd.ExecuteNonQuery()

            sqlstr = "UPDATE OPPINQ SET Category='',RecipeNotes='',Typist='',ProofReader='',Uploaded='N',TextFiller='N' WHERE id=" & g_bookid
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cmd.ExecuteNonQuery()

            cn.Close()
            ' With category set to "", showCategory takes its Case Else branch. All radios are
            ' cleared, and the next choice takes the first-time path.
            category = ""
            showCategory()
            Windows.Forms.Cursor.Current = wc
        Catch
            errHandle()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the filler flag to OPPINQ.TextFiller and g_TextFiller. Unchecking while filler rows
    ''' exist for the book asks first, and Yes deletes those rows. Checking the box never deletes
    ''' anything.
    ''' </summary>
    Private Sub cbFiller_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbFiller.CheckedChanged
        Dim wc As Windows.Forms.Cursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Dim cmd As OleDb.OleDbCommand
            Dim cn As OleDb.OleDbConnection
            Dim tv As Integer
            Dim tf As String
            If cbFiller.Checked Then
                tf = "Y"
            Else
                tf = "N"
            End If
            cn = New OleDb.OleDbConnection(strConn)
            Dim sqlstr As String = "SELECT COUNT(id) FROM TextFiller WHERE BookID=" & g_bookid
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cn.Open()
            ' A null scalar counts as 0, so only an actual row count above zero leads to the
            ' prompt.
            tv = CType(IIf(IsDBNull(cmd.ExecuteScalar), 0, cmd.ExecuteScalar), Integer)
            cn.Close()
            If tv > 0 AndAlso tf = "N" Then
                Dim msg As Integer = MessageBox.Show("Change setting will lose all entered text filler." & vbCrLf & _
                "Are you sure that you want to change it?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                If msg = DialogResult.Yes Then
                    sqlstr = "DELETE FROM TextFiller WHERE BookID=" & g_bookid
                    cmd = New OleDb.OleDbCommand(sqlstr, cn)
                    cn.Open()
                    cmd.ExecuteNonQuery()
                    cn.Close()
                Else
                    ' Declining re-checks the box. That raises this handler again with "Y", which
                    ' writes "Y" and needs no prompt.
                    cbFiller.Checked = True
                    Windows.Forms.Cursor.Current = wc
                    Exit Sub
                End If
            End If
            g_TextFiller = tf
            sqlstr = "UPDATE OPPINQ SET TextFiller='" & tf & "' WHERE id=" & g_bookid
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
            cn.Close()
        Catch
            errHandle()
        End Try
        Windows.Forms.Cursor.Current = wc
    End Sub
    ''' <summary>
    ''' After confirmation, deletes the book's OPPINQ row and its text filler rows, then asks
    ''' through frmBook for the next book. g_bookid is set to 0 before that dialog is shown.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Dim msg As Integer
            msg = MessageBox.Show("Are you sure that you want to delete this book?" & vbCrLf & _
                        "All data related with this book will be deleted.", "", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            If msg = DialogResult.Yes Then
                Dim cmd As OleDb.OleDbCommand
                Dim cn As New OleDb.OleDbConnection(strConn)
                Dim sqlstr As String = "DELETE FROM OPPINQ WHERE id=" & g_bookid
                cmd = New OleDb.OleDbCommand(sqlstr, cn)
                cn.Open()
                cmd.ExecuteNonQuery()
                sqlstr = "DELETE FROM TextFiller WHERE BookID=" & g_bookid
                cmd = New OleDb.OleDbCommand(sqlstr, cn)
                cmd.ExecuteNonQuery()
                cn.Dispose()
                g_bookid = 0
                Dim pf As Form = Me.ParentForm
                Dim frmb As New frmBook
                Dim nb, ch As Boolean
                frmb.ShowDialog()
                ' If the dialog reports a new book, a fresh copy of this form opens for it;
                ' otherwise the start form opens. Either way it is sized like the other navigation
                ' paths.
                nb = frmb.newBook
                ch = frmb.changed
                frmb.Dispose()
                Dim frm As Form
                If nb = True Then
                    frm = New frmCategory
                Else
                    frm = New frmStart
                End If
                frm.MdiParent = pf
                frm.Width = pf.DisplayRectangle.Width - 8
                frm.Height = pf.DisplayRectangle.Height - 8
                frm.Show()
                Me.Close()
            End If
        Catch
            errHandle()
        End Try
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Checking shows the coupon box and sets Coupon to "Y". Unchecking clears the six text boxes,
    ''' hides the box, and blanks the same six fields in OPPINQ along with Coupon = "N".
    ''' </summary>
    Private Sub cbMail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMail.CheckedChanged
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            Dim cmd As OleDb.OleDbCommand
            Dim cn As OleDb.OleDbConnection
            Dim cp As String
            If cbMail.Checked Then
                cp = "Y"
            Else
                cp = "N"
            End If
            cn = New OleDb.OleDbConnection(strConn)
            Dim sqlstr As String
            If cp = "Y" Then
                gbCoupon.Visible = True
                sqlstr = "UPDATE OPPINQ SET Coupon='Y' WHERE id=" & g_bookid
            Else
                txtPrice.Clear()
                txtSH.Clear()
                txtName.Clear()
                txtAdd1.Clear()
                txtAdd2.Clear()
                txtCS.Clear()
                gbCoupon.Visible = False
                sqlstr = "UPDATE OPPINQ SET Coupon='N',Price='',SH='',Name='',Address1='',Address2='',CS='' WHERE id=" & g_bookid
            End If
            cmd = New OleDb.OleDbCommand(sqlstr, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
            cn.Close()
            cn.Dispose()
            ' g_Coupon changes only after the database write succeeds. btnSave reads it to decide
            ' whether SaveCoupon runs.
            g_Coupon = cp
        Catch
            errHandle()
        End Try
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
End Class

''' <summary>
''' Opens a book by its program number, or creates one. changed is True after an open or a create,
''' newBook True after a create; Cancel leaves both False and g_bookid as it was.
''' </summary>
Public Class frmBook
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only at the end of a successful OpenBook, after g_bookid and the book settings
    ''' have been loaded.
    ''' </summary>
    Public changed As Boolean = False
    Public newBook As Boolean = False

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstBook As System.Windows.Forms.ListBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProNum As System.Windows.Forms.TextBox
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstBook = New System.Windows.Forms.ListBox
        Me.btnOpen = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtProNum = New System.Windows.Forms.TextBox
        Me.btnCreate = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1.SetBounds(12, 12, 300, 20)
        Me.Label1.Text = "Open a book by its program number:"
        Me.lstBook.SetBounds(12, 34, 200, 120)
        Me.btnOpen.SetBounds(220, 34, 100, 24)
        Me.btnOpen.Text = "&Open Book"
        Me.Label2.SetBounds(12, 164, 300, 20)
        Me.Label2.Text = "Or create a new book with its program number:"
        Me.txtProNum.SetBounds(12, 186, 200, 20)
        Me.btnCreate.SetBounds(220, 184, 100, 24)
        Me.btnCreate.Text = "&Create Book"
        Me.btnCancel.SetBounds(220, 224, 100, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(334, 260)
        Me.Controls.AddRange(New Control() {Label1, lstBook, btnOpen, Label2, txtProNum, btnCreate, btnCancel})
        Me.CancelButton = Me.btnCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Open/Create Book"
    End Sub

    ''' <summary>
    ''' Fills the list with every book, sorted by ProNum; a null ProNum shows as an empty entry.
    ''' btnOpen_Click later hands the chosen item's ItemData to OpenBook as the book id.
    ''' </summary>
    Private Sub frmBook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim cn As New OleDb.OleDbConnection(strConn)
            Dim cmd As New OleDb.OleDbCommand("SELECT id,ProNum FROM OPPINQ ORDER BY ProNum", cn)
            cn.Open()
            Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
            While dr.Read()
                lstBook.Items.Add(New myList(CStr(IIf(dr.IsDBNull(1), "", dr(1))), CInt(dr(0))))
            End While
            dr.Close()
            cn.Close()
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Handles the button and a double-click on the list alike; with no selection it only warns and
    ''' the form stays open.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click, lstBook.DoubleClick
        If lstBook.SelectedIndex = -1 Then
            MessageBox.Show("You did NOT select a book.")
            Exit Sub
        End If
        OpenBook(CType(lstBook.SelectedItem, myList).ItemData)
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        ' Text of only spaces counts as empty, and the trimmed text is what gets stored as ProNum.
        If txtProNum.Text.Trim = "" Then
            MessageBox.Show("Please enter the program number of the new book.")
            txtProNum.Focus()
            Exit Sub
        End If
        Try
            Dim cn As New OleDb.OleDbConnection(strConn)
            ' A new book starts with an empty Category and 'N' in the three flag columns. OleDb
            ' fills the ? markers by the order the parameters are added, not by their names.
            Dim cmd As New OleDb.OleDbCommand("INSERT INTO OPPINQ(ProNum,Category,RecipeNotes,TextFiller,Coupon) VALUES(?,'','N','N','N')", cn)
            cmd.Parameters.AddWithValue("ProNum", txtProNum.Text.Trim)
            cn.Open()
            cmd.ExecuteNonQuery()
            ' The new row's id is taken as the largest id in the table, read on the same
            ' connection just after the insert.
            cmd = New OleDb.OleDbCommand("SELECT MAX(id) FROM OPPINQ", cn)
            Dim id As Integer = cmd.ExecuteScalar()
            cn.Close()
            ' newBook is set before OpenBook runs, so it is already True when OpenBook closes the
            ' form.
            newBook = True
            OpenBook(id)
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Makes the book the open one and loads its settings into the globals the screens read.
    ''' </summary>
    Private Sub OpenBook(ByVal id As Integer)
        Try
            Dim cn As New OleDb.OleDbConnection(strConn)
            Dim cmd As New OleDb.OleDbCommand("SELECT Category,RecipeNotes,TextFiller,Coupon FROM OPPINQ WHERE id=?", cn)
            cmd.Parameters.AddWithValue("id", id)
            cn.Open()
            Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
            ' If no row matches, the loop body never runs and the four globals keep their earlier
            ' values, while g_bookid below still changes.
            While dr.Read()
                category = CStr(IIf(dr.IsDBNull(0), "", dr(0)))
                recipeNotes = CStr(IIf(dr.IsDBNull(1), "", dr(1)))
                ' Null flag columns default to 'N', the value a created book starts with, while
                ' null text columns default to an empty string.
                g_TextFiller = CStr(IIf(dr.IsDBNull(2), "N", dr(2)))
                g_Coupon = CStr(IIf(dr.IsDBNull(3), "N", dr(3)))
            End While
            dr.Close()
            cn.Close()
            ' g_bookid and changed are set only after the read has finished, so an error in the
            ' read goes to errHandle with both left as they were and the form still open.
            g_bookid = id
            changed = True
            Me.Close()
        Catch
            errHandle()
        End Try
    End Sub

End Class

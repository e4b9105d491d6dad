''' <summary>
''' Takes the names of the typists and proofreaders, one a line, then writes deliver.bch.
''' hasTypist is True after a submit; Cancel leaves it False and writes nothing.
''' </summary>
Public Class frmFinal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Becomes True only after the names are saved and the output file is written; the caller reads
    ''' it once the dialog closes.
    ''' </summary>
    Public hasTypist As Boolean = False

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTypist As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProofReader As System.Windows.Forms.TextBox
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTypist = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtProofReader = New System.Windows.Forms.TextBox
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1.SetBounds(12, 12, 320, 20)
        Me.Label1.Text = "Typed by (one name a line):"
        Me.txtTypist.SetBounds(12, 34, 320, 64)
        Me.txtTypist.Multiline = True
        Me.Label2.SetBounds(12, 106, 320, 20)
        Me.Label2.Text = "Proofread by (one name a line):"
        Me.txtProofReader.SetBounds(12, 128, 320, 64)
        Me.txtProofReader.Multiline = True
        Me.btnSubmit.SetBounds(124, 204, 100, 24)
        Me.btnSubmit.Text = "Sub&mit"
        Me.btnCancel.SetBounds(232, 204, 100, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(344, 240)
        Me.Controls.AddRange(New Control() {Label1, txtTypist, Label2, txtProofReader, btnSubmit, btnCancel})
        Me.CancelButton = Me.btnCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Submit Recipes"
    End Sub

    ''' <summary>
    ''' Prefills both boxes with the names stored for the open book, so a later submit starts from
    ''' the earlier entry; a null column gives an empty box.
    ''' </summary>
    Private Sub frmFinal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim cn As New OleDb.OleDbConnection(strConn)
            Dim cmd As New OleDb.OleDbCommand("SELECT Typist,ProofReader FROM OPPINQ WHERE id=?", cn)
            ' g_bookid must already hold the open book; with no matching row both boxes stay
            ' empty.
            cmd.Parameters.AddWithValue("id", g_bookid)
            cn.Open()
            Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
            While dr.Read()
                txtTypist.Text = CStr(IIf(dr.IsDBNull(0), "", dr(0)))
                txtProofReader.Text = CStr(IIf(dr.IsDBNull(1), "", dr(1)))
            End While
            dr.Close()
            cn.Close()
        Catch
            errHandle()
        End Try
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        ' Only a typist is required; an empty proofreader list is stored as an empty string.
        If txtTypist.Text.Trim = "" Then
            MessageBox.Show("Please enter the name of the typist.")
            txtTypist.Focus()
            Exit Sub
        End If
        Try
            Dim cn As New OleDb.OleDbConnection(strConn)
            ' The parameters must be added in the order of the ? markers, Typist, ProofReader,
            ' then id, because OleDb matches them by position.
            Dim cmd As New OleDb.OleDbCommand("UPDATE OPPINQ SET Typist=?,ProofReader=? WHERE id=?", cn)
            cmd.Parameters.AddWithValue("Typist", txtTypist.Text.Trim)
            cmd.Parameters.AddWithValue("ProofReader", txtProofReader.Text.Trim)
            cmd.Parameters.AddWithValue("id", g_bookid)
            cn.Open()
            cmd.ExecuteNonQuery()
            cn.Close()
            ' The names are committed before ClearDuplicatePart and OutputBook run, so if either
            ' throws the names stay saved, errHandle runs, hasTypist stays False and the form
            ' stays open.
            ClearDuplicatePart()
            ' GetFileName is given the open book's id to name the output that OutputBook writes.
            OutputBook(GetFileName(g_bookid))
            hasTypist = True
            Me.Close()
        Catch
            errHandle()
        End Try
    End Sub

End Class

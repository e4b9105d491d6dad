''' <summary>
''' The special characters recipes need, as buttons. intSpChr is the picked character's code, 0
''' when the dialog closes without a pick.
''' </summary>
Public Class frmSpChar
    Inherits System.Windows.Forms.Form

    Public intSpChr As Integer = 0

    Friend WithEvents plChars As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.plChars = New System.Windows.Forms.FlowLayoutPanel
        Me.btnClose = New System.Windows.Forms.Button
        Me.plChars.SetBounds(8, 8, 336, 120)
        Me.btnClose.SetBounds(244, 136, 100, 24)
        Me.btnClose.Text = "&Close"
        ' Setting DialogResult to Cancel lets this button close the dialog with no click handler,
        ' and as the CancelButton set below, Escape closes it the same way, leaving intSpChr at 0.
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Fractions, degree, registered, copyright, cent, then the accented letters.
        Dim code As Integer
        For Each code In New Integer() {188, 189, 190, 176, 174, 169, 162, 224, 226, 228, 231, 232, 233, 234, 235, 238, 239, 241, 244, 246, 249, 251, 252, 201}
            Dim btn As New Button
            btn.Size = New System.Drawing.Size(36, 32)
            btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12)
            ' Chr maps codes above 127 through the current ANSI code page, so the glyph shown
            ' depends on that code page.
            btn.Text = Chr(code)
            ' The Tag keeps the code as an Integer, so Char_Click reads back the number rather
            ' than the shown text.
            btn.Tag = code
            AddHandler btn.Click, AddressOf Char_Click
            Me.plChars.Controls.Add(btn)
        Next
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(352, 168)
        Me.Controls.AddRange(New Control() {plChars, btnClose})
        Me.CancelButton = Me.btnClose
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Special Characters"
    End Sub

    Private Sub Char_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tag holds a boxed Integer that CType unboxes. A modal dialog closed by Close still
        ' reports Cancel, so intSpChr alone tells a pick from no pick.
        intSpChr = CType(sender, Button).Tag
        Me.Close()
    End Sub

End Class

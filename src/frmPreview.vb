''' <summary>
''' Shows output.png, which clsDrawRecipe.PrintPage has just written in the program folder.
''' </summary>
Public Class frmPreview
    Inherits System.Windows.Forms.Form

    Friend WithEvents plPage As System.Windows.Forms.Panel
    Friend WithEvents pbPage As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.plPage = New System.Windows.Forms.Panel
        Me.pbPage = New System.Windows.Forms.PictureBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.plPage.SetBounds(8, 8, 576, 600)
        Me.plPage.AutoScroll = True
        Me.pbPage.SizeMode = PictureBoxSizeMode.AutoSize
        Me.plPage.Controls.Add(Me.pbPage)
        Me.btnClose.SetBounds(484, 616, 100, 24)
        Me.btnClose.Text = "&Close"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ClientSize = New System.Drawing.Size(592, 648)
        Me.Controls.AddRange(New Control() {plPage, btnClose})
        Me.CancelButton = Me.btnClose
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Preview"
    End Sub

    Private Sub frmPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The picture is read from a copy in memory, so the next preview can write the file again.
        pbPage.Image = Image.FromStream(New System.IO.MemoryStream( _
            System.IO.File.ReadAllBytes(System.IO.Path.Combine(Application.StartupPath, "output.png"))))
    End Sub

End Class

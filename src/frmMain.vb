''' <summary>
''' The main window: an MDI container that holds every screen but the dialogs.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    <STAThread()> Public Shared Sub Main()
        ' frmStart shows Merge Recipes only when the program is started with an argument.
        cmdParam = Command()
        getLicenseKey()
        Application.AddMessageFilter(New LineBreakFilter)
        Application.Run(New frmMain)
    End Sub

    Public Sub New()
        MyBase.New()
        Me.Text = "ShortCut"
        Me.IsMdiContainer = True
        Me.ClientSize = New System.Drawing.Size(800, 600)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frm As New frmStart
        frm.MdiParent = Me
        frm.Width = Me.DisplayRectangle.Width - 8
        frm.Height = Me.DisplayRectangle.Height - 8
        frm.Show()
    End Sub

End Class

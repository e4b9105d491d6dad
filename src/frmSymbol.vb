''' <summary>
''' Shows the recipe symbols, the FCSYM&lt;id&gt;.bmp files in the program folder, to pick one.
''' After a pick SelectedSymbol is True and symbolID the id ("" for No Symbol); Cancel leaves
''' SelectedSymbol False.
''' </summary>
Public Class frmSymbol
    Inherits System.Windows.Forms.Form

    Public SelectedSymbol As Boolean = False
    Public symbolID As String = ""

    Friend WithEvents plSymbols As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnNone As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.plSymbols = New System.Windows.Forms.FlowLayoutPanel
        Me.btnNone = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.plSymbols.SetBounds(8, 8, 320, 200)
        ' Buttons are 72 by 64 plus margins, so about four fit a row and two rows show; scrolling
        ' reaches the rest.
        Me.plSymbols.AutoScroll = True
        Me.btnNone.SetBounds(120, 216, 100, 24)
        Me.btnNone.Text = "&No Symbol"
        Me.btnCancel.SetBounds(228, 216, 100, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(336, 248)
        Me.Controls.AddRange(New Control() {plSymbols, btnNone, btnCancel})
        Me.CancelButton = Me.btnCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Symbol"
    End Sub

    Private Sub frmSymbol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim files() As String = System.IO.Directory.GetFiles(Application.StartupPath, "FCSYM*.bmp")
        ' Array.Sort compares whole names as text, so FCSYM10.bmp comes before FCSYM2.bmp.
        Array.Sort(files)
        Dim file As String
        For Each file In files
            Dim btn As New Button
            ' Substring(5) drops the five letters of FCSYM, so FCSYM12.bmp gives the id "12"; a
            ' name with nothing after FCSYM gives an empty id.
            Dim id As String = System.IO.Path.GetFileNameWithoutExtension(file).Substring(5)
            btn.Size = New System.Drawing.Size(72, 64)
            ' The picture is read from a copy in memory, so the file is not kept open.
            btn.Image = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(file)))
            btn.ImageAlign = ContentAlignment.TopCenter
            btn.TextAlign = ContentAlignment.BottomCenter
            ' The caption holds the id itself, which Symbol_Click returns as symbolID.
            btn.Text = id
            AddHandler btn.Click, AddressOf Symbol_Click
            plSymbols.Controls.Add(btn)
        Next
    End Sub

    ''' <summary>
    ''' This one handler serves No Symbol through Handles and each symbol button through AddHandler.
    ''' </summary>
    Private Sub Symbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNone.Click
        SelectedSymbol = True
        ' IIf evaluates both branches, so the cast also runs for btnNone, which works only because
        ' every sender here is a Button.
        symbolID = IIf(sender Is btnNone, "", CType(sender, Button).Text)
        Me.Close()
    End Sub

End Class

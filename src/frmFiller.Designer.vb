Partial Class frmFiller
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtContent As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAuthor As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnNex As System.Windows.Forms.Button
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btnSpellChecking As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFiller))
        Me.btnExit = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.txtContent = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtAuthor = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnNex = New System.Windows.Forms.Button
        Me.btnPre = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.lblCount = New System.Windows.Forms.Label
        Me.btnSpellChecking = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.LightCyan
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.Black
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.Location = New System.Drawing.Point(432, 344)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 32)
        Me.btnExit.TabIndex = 18
        Me.btnExit.Text = "E&XIT"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Title:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTitle
        '
        Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(80, 56)
        Me.txtTitle.MaxLength = 50
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(408, 29)
        Me.txtTitle.TabIndex = 20
        Me.txtTitle.Text = ""
        '
        'txtContent
        '
        Me.txtContent.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContent.Location = New System.Drawing.Point(80, 88)
        Me.txtContent.Multiline = True
        Me.txtContent.Name = "txtContent"
        Me.txtContent.Size = New System.Drawing.Size(408, 160)
        Me.txtContent.TabIndex = 22
        Me.txtContent.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 23)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Content:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAuthor
        '
        Me.txtAuthor.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthor.Location = New System.Drawing.Point(80, 256)
        Me.txtAuthor.MaxLength = 50
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(408, 29)
        Me.txtAuthor.TabIndex = 24
        Me.txtAuthor.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 256)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 23)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Contributor:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnNex
        '
        Me.btnNex.BackColor = System.Drawing.Color.LightCyan
        Me.btnNex.Image = CType(resources.GetObject("btnNex.Image"), System.Drawing.Image)
        Me.btnNex.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNex.Location = New System.Drawing.Point(296, 304)
        Me.btnNex.Name = "btnNex"
        Me.btnNex.Size = New System.Drawing.Size(96, 32)
        Me.btnNex.TabIndex = 26
        Me.btnNex.TabStop = False
        Me.btnNex.Text = "N&ext Filler"
        Me.btnNex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPre
        '
        Me.btnPre.BackColor = System.Drawing.Color.LightCyan
        Me.btnPre.Image = CType(resources.GetObject("btnPre.Image"), System.Drawing.Image)
        Me.btnPre.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPre.Location = New System.Drawing.Point(192, 304)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(96, 32)
        Me.btnPre.TabIndex = 25
        Me.btnPre.TabStop = False
        Me.btnPre.Text = "P&rev Filler"
        Me.btnPre.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(192, 344)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(200, 32)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "&Delete This Filler"
        '
        'lblCount
        '
        Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(216, 24)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(96, 23)
        Me.lblCount.TabIndex = 28
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSpellChecking
        '
        Me.btnSpellChecking.BackColor = System.Drawing.Color.LightCyan
        Me.btnSpellChecking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSpellChecking.Image = CType(resources.GetObject("btnSpellChecking.Image"), System.Drawing.Image)
        Me.btnSpellChecking.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSpellChecking.Location = New System.Drawing.Point(48, 304)
        Me.btnSpellChecking.Name = "btnSpellChecking"
        Me.btnSpellChecking.Size = New System.Drawing.Size(128, 32)
        Me.btnSpellChecking.TabIndex = 29
        Me.btnSpellChecking.TabStop = False
        Me.btnSpellChecking.Text = "Spell &Checking"
        Me.btnSpellChecking.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmFiller
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(512, 392)
        Me.Controls.Add(Me.btnSpellChecking)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnNex)
        Me.Controls.Add(Me.btnPre)
        Me.Controls.Add(Me.txtAuthor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtContent)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmFiller"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Text Filler Editor"
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmStart
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents pdoc1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnRecipe As System.Windows.Forms.Button
    Friend WithEvents btnSetting As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnMove As System.Windows.Forms.Button
    Friend WithEvents pbRecipe As System.Windows.Forms.PictureBox
    Friend WithEvents pbSetting As System.Windows.Forms.PictureBox
    Friend WithEvents pbPrint As System.Windows.Forms.PictureBox
    Friend WithEvents pbMove As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCategory As System.Windows.Forms.Button
    Friend WithEvents pbCategory As System.Windows.Forms.PictureBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnMerge As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBook As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmStart))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pDialog1 = New System.Windows.Forms.PrintDialog
        Me.pdoc1 = New System.Drawing.Printing.PrintDocument
        Me.btnRecipe = New System.Windows.Forms.Button
        Me.btnSetting = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnMove = New System.Windows.Forms.Button
        Me.pbRecipe = New System.Windows.Forms.PictureBox
        Me.pbSetting = New System.Windows.Forms.PictureBox
        Me.pbPrint = New System.Windows.Forms.PictureBox
        Me.pbMove = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCategory = New System.Windows.Forms.Button
        Me.pbCategory = New System.Windows.Forms.PictureBox
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnMerge = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBook = New System.Windows.Forms.Button
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-4, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(228, 68)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnRecipe
        '
        Me.btnRecipe.BackColor = System.Drawing.Color.LightCyan
        Me.btnRecipe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRecipe.Location = New System.Drawing.Point(248, 196)
        Me.btnRecipe.Name = "btnRecipe"
        Me.btnRecipe.Size = New System.Drawing.Size(280, 23)
        Me.btnRecipe.TabIndex = 2
        Me.btnRecipe.Text = "&Edit  Recipes"
        '
        'btnSetting
        '
        Me.btnSetting.BackColor = System.Drawing.Color.LightCyan
        Me.btnSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetting.Location = New System.Drawing.Point(244, 48)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(280, 23)
        Me.btnSetting.TabIndex = 3
        Me.btnSetting.Text = "Check/Change Printer &Settings"
        Me.btnSetting.Visible = False
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.LightCyan
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(248, 244)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(280, 23)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "Print  &Recipe  Proof"
        '
        'btnMove
        '
        Me.btnMove.BackColor = System.Drawing.Color.LightCyan
        Me.btnMove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMove.Location = New System.Drawing.Point(248, 292)
        Me.btnMove.Name = "btnMove"
        Me.btnMove.Size = New System.Drawing.Size(280, 23)
        Me.btnMove.TabIndex = 5
        Me.btnMove.Text = "Sub&mit  Recipes"
        '
        'pbRecipe
        '
        Me.pbRecipe.Image = CType(resources.GetObject("pbRecipe.Image"), System.Drawing.Image)
        Me.pbRecipe.Location = New System.Drawing.Point(192, 188)
        Me.pbRecipe.Name = "pbRecipe"
        Me.pbRecipe.Size = New System.Drawing.Size(44, 40)
        Me.pbRecipe.TabIndex = 5
        Me.pbRecipe.TabStop = False
        '
        'pbSetting
        '
        Me.pbSetting.Image = CType(resources.GetObject("pbSetting.Image"), System.Drawing.Image)
        Me.pbSetting.Location = New System.Drawing.Point(556, 24)
        Me.pbSetting.Name = "pbSetting"
        Me.pbSetting.Size = New System.Drawing.Size(44, 40)
        Me.pbSetting.TabIndex = 6
        Me.pbSetting.TabStop = False
        Me.pbSetting.Visible = False
        '
        'pbPrint
        '
        Me.pbPrint.Image = CType(resources.GetObject("pbPrint.Image"), System.Drawing.Image)
        Me.pbPrint.Location = New System.Drawing.Point(192, 236)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.Size = New System.Drawing.Size(44, 40)
        Me.pbPrint.TabIndex = 7
        Me.pbPrint.TabStop = False
        '
        'pbMove
        '
        Me.pbMove.Image = CType(resources.GetObject("pbMove.Image"), System.Drawing.Image)
        Me.pbMove.Location = New System.Drawing.Point(192, 284)
        Me.pbMove.Name = "pbMove"
        Me.pbMove.Size = New System.Drawing.Size(40, 40)
        Me.pbMove.TabIndex = 8
        Me.pbMove.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(228, 432)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 40)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Copyright 1995-2009, Rennovio Publishing, Inc. All  Rights  Reserved"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnCategory
        '
        Me.btnCategory.BackColor = System.Drawing.Color.LightCyan
        Me.btnCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCategory.Location = New System.Drawing.Point(248, 148)
        Me.btnCategory.Name = "btnCategory"
        Me.btnCategory.Size = New System.Drawing.Size(280, 23)
        Me.btnCategory.TabIndex = 1
        Me.btnCategory.Text = "Setup  &Book"
        '
        'pbCategory
        '
        Me.pbCategory.Image = CType(resources.GetObject("pbCategory.Image"), System.Drawing.Image)
        Me.pbCategory.Location = New System.Drawing.Point(192, 140)
        Me.pbCategory.Name = "pbCategory"
        Me.pbCategory.Size = New System.Drawing.Size(44, 40)
        Me.pbCategory.TabIndex = 12
        Me.pbCategory.TabStop = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.LightCyan
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.Black
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.Location = New System.Drawing.Point(652, 468)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 32)
        Me.btnExit.TabIndex = 17
        Me.btnExit.Text = "E&XIT"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMerge
        '
        Me.btnMerge.BackColor = System.Drawing.SystemColors.Control
        Me.btnMerge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMerge.Location = New System.Drawing.Point(244, 16)
        Me.btnMerge.Name = "btnMerge"
        Me.btnMerge.Size = New System.Drawing.Size(280, 23)
        Me.btnMerge.TabIndex = 18
        Me.btnMerge.Text = "Mer&ge Recipes"
        Me.btnMerge.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(228, 408)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 20)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Version 4.090915 Build 1606"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnBook
        '
        Me.btnBook.BackColor = System.Drawing.Color.LightCyan
        Me.btnBook.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBook.Location = New System.Drawing.Point(248, 104)
        Me.btnBook.Name = "btnBook"
        Me.btnBook.Size = New System.Drawing.Size(280, 23)
        Me.btnBook.TabIndex = 20
        Me.btnBook.Text = "&Open/Create  Book"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(192, 92)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(44, 40)
        Me.PictureBox3.TabIndex = 23
        Me.PictureBox3.TabStop = False
        '
        'frmStart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(736, 517)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.btnBook)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnMerge)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.pbCategory)
        Me.Controls.Add(Me.btnCategory)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbMove)
        Me.Controls.Add(Me.pbPrint)
        Me.Controls.Add(Me.pbSetting)
        Me.Controls.Add(Me.pbRecipe)
        Me.Controls.Add(Me.btnMove)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnSetting)
        Me.Controls.Add(Me.btnRecipe)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(1, 1)
        Me.Name = "frmStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Start"
        Me.ResumeLayout(False)

    End Sub

End Class

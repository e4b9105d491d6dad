Partial Class frmCategory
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rbFCD As System.Windows.Forms.RadioButton
    Friend WithEvents rbFBD As System.Windows.Forms.RadioButton
    Friend WithEvents rbCCD As System.Windows.Forms.RadioButton
    Friend WithEvents rbCBD As System.Windows.Forms.RadioButton
    Friend WithEvents lblSetting As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents dgDivider As System.Windows.Forms.DataGrid
    Friend WithEvents plManul As System.Windows.Forms.Panel
    Friend WithEvents txtAddSection As System.Windows.Forms.TextBox
    Friend WithEvents txtDelSection As System.Windows.Forms.TextBox
    Friend WithEvents txtMoveSection As System.Windows.Forms.TextBox
    Friend WithEvents txtBeforeSection As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents gbDivider As System.Windows.Forms.GroupBox
    Friend WithEvents cbNotes As System.Windows.Forms.CheckBox
    Friend WithEvents cbFiller As System.Windows.Forms.CheckBox
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cbMail As System.Windows.Forms.CheckBox
    Friend WithEvents gbCoupon As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtAdd1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAdd2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCS As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtSH As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblDesc = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblSetting = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.gbDivider = New System.Windows.Forms.GroupBox
        Me.rbCBD = New System.Windows.Forms.RadioButton
        Me.rbCCD = New System.Windows.Forms.RadioButton
        Me.rbFBD = New System.Windows.Forms.RadioButton
        Me.rbFCD = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cbFiller = New System.Windows.Forms.CheckBox
        Me.cbNotes = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.dgDivider = New System.Windows.Forms.DataGrid
        Me.plManul = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtBeforeSection = New System.Windows.Forms.TextBox
        Me.txtMoveSection = New System.Windows.Forms.TextBox
        Me.txtDelSection = New System.Windows.Forms.TextBox
        Me.txtAddSection = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.cbMail = New System.Windows.Forms.CheckBox
        Me.gbCoupon = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtAdd1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtAdd2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtCS = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSH = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.gbDivider.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgDivider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.plManul.SuspendLayout()
        Me.gbCoupon.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDesc
        '
        Me.lblDesc.BackColor = System.Drawing.Color.White
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(4, 0)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(720, 92)
        Me.lblDesc.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblDesc)
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 96)
        Me.Panel1.TabIndex = 1
        '
        'lblSetting
        '
        Me.lblSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetting.Location = New System.Drawing.Point(8, 104)
        Me.lblSetting.Name = "lblSetting"
        Me.lblSetting.Size = New System.Drawing.Size(716, 23)
        Me.lblSetting.TabIndex = 2
        Me.lblSetting.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(364, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "If you want to set/change the section, select one of following options:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'gbDivider
        '
        Me.gbDivider.Controls.Add(Me.rbCBD)
        Me.gbDivider.Controls.Add(Me.rbCCD)
        Me.gbDivider.Controls.Add(Me.rbFBD)
        Me.gbDivider.Controls.Add(Me.rbFCD)
        Me.gbDivider.Location = New System.Drawing.Point(40, 20)
        Me.gbDivider.Name = "gbDivider"
        Me.gbDivider.Size = New System.Drawing.Size(284, 112)
        Me.gbDivider.TabIndex = 4
        Me.gbDivider.TabStop = False
        '
        'rbCBD
        '
        Me.rbCBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCBD.Location = New System.Drawing.Point(16, 60)
        Me.rbCBD.Name = "rbCBD"
        Me.rbCBD.Size = New System.Drawing.Size(264, 24)
        Me.rbCBD.TabIndex = 2
        Me.rbCBD.Text = "Custom Black/&White Divider"
        '
        'rbCCD
        '
        Me.rbCCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCCD.Location = New System.Drawing.Point(16, 84)
        Me.rbCCD.Name = "rbCCD"
        Me.rbCCD.Size = New System.Drawing.Size(264, 24)
        Me.rbCCD.TabIndex = 3
        Me.rbCCD.Text = "&Custom Color Divider"
        '
        'rbFBD
        '
        Me.rbFBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFBD.Location = New System.Drawing.Point(16, 12)
        Me.rbFBD.Name = "rbFBD"
        Me.rbFBD.Size = New System.Drawing.Size(264, 24)
        Me.rbFBD.TabIndex = 0
        Me.rbFBD.Text = "Rennovio &Black/White Divider"
        '
        'rbFCD
        '
        Me.rbFCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFCD.Location = New System.Drawing.Point(16, 36)
        Me.rbFCD.Name = "rbFCD"
        Me.rbFCD.Size = New System.Drawing.Size(264, 24)
        Me.rbFCD.TabIndex = 1
        Me.rbFCD.Text = "&Rennovio Color Divider"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.gbCoupon)
        Me.Panel2.Controls.Add(Me.cbMail)
        Me.Panel2.Controls.Add(Me.cbFiller)
        Me.Panel2.Controls.Add(Me.cbNotes)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.gbDivider)
        Me.Panel2.Location = New System.Drawing.Point(4, 132)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(372, 256)
        Me.Panel2.TabIndex = 7
        '
        'cbFiller
        '
        Me.cbFiller.Location = New System.Drawing.Point(144, 132)
        Me.cbFiller.Name = "cbFiller"
        Me.cbFiller.Size = New System.Drawing.Size(84, 24)
        Me.cbFiller.TabIndex = 6
        Me.cbFiller.Text = "T&ext Filler"
        '
        'cbNotes
        '
        Me.cbNotes.Location = New System.Drawing.Point(40, 132)
        Me.cbNotes.Name = "cbNotes"
        Me.cbNotes.Size = New System.Drawing.Size(100, 24)
        Me.cbNotes.TabIndex = 5
        Me.cbNotes.Text = "Recipe &Notes"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(316, 20)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Your Dividers"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.dgDivider)
        Me.Panel3.Location = New System.Drawing.Point(388, 132)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(336, 340)
        Me.Panel3.TabIndex = 9
        '
        'dgDivider
        '
        Me.dgDivider.AllowNavigation = False
        Me.dgDivider.AllowSorting = False
        Me.dgDivider.BackgroundColor = System.Drawing.Color.White
        Me.dgDivider.CaptionVisible = False
        Me.dgDivider.ColumnHeadersVisible = False
        Me.dgDivider.DataMember = ""
        Me.dgDivider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgDivider.ForeColor = System.Drawing.Color.White
        Me.dgDivider.GridLineColor = System.Drawing.Color.White
        Me.dgDivider.GridLineStyle = System.Windows.Forms.DataGridLineStyle.None
        Me.dgDivider.HeaderBackColor = System.Drawing.Color.White
        Me.dgDivider.HeaderForeColor = System.Drawing.Color.White
        Me.dgDivider.LinkColor = System.Drawing.Color.White
        Me.dgDivider.Location = New System.Drawing.Point(8, 32)
        Me.dgDivider.Name = "dgDivider"
        Me.dgDivider.ParentRowsBackColor = System.Drawing.Color.White
        Me.dgDivider.ParentRowsForeColor = System.Drawing.Color.White
        Me.dgDivider.ParentRowsVisible = False
        Me.dgDivider.RowHeadersVisible = False
        Me.dgDivider.Size = New System.Drawing.Size(320, 300)
        Me.dgDivider.TabIndex = 6
        '
        'plManul
        '
        Me.plManul.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.plManul.Controls.Add(Me.Button3)
        Me.plManul.Controls.Add(Me.Button2)
        Me.plManul.Controls.Add(Me.Button1)
        Me.plManul.Controls.Add(Me.btnAdd)
        Me.plManul.Controls.Add(Me.txtBeforeSection)
        Me.plManul.Controls.Add(Me.txtMoveSection)
        Me.plManul.Controls.Add(Me.txtDelSection)
        Me.plManul.Controls.Add(Me.txtAddSection)
        Me.plManul.Location = New System.Drawing.Point(4, 392)
        Me.plManul.Name = "plManul"
        Me.plManul.Size = New System.Drawing.Size(372, 80)
        Me.plManul.TabIndex = 10
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.LightCyan
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(152, 56)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(104, 20)
        Me.Button3.TabIndex = 16
        Me.Button3.Text = "Befo&re Section"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LightCyan
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(4, 56)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 20)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "&Move Section"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightCyan
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(4, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 20)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "&Delete Section"
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.LightCyan
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(4, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(104, 20)
        Me.btnAdd.TabIndex = 13
        Me.btnAdd.Text = "&Add Section"
        '
        'txtBeforeSection
        '
        Me.txtBeforeSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeSection.Location = New System.Drawing.Point(260, 56)
        Me.txtBeforeSection.MaxLength = 1
        Me.txtBeforeSection.Name = "txtBeforeSection"
        Me.txtBeforeSection.Size = New System.Drawing.Size(32, 21)
        Me.txtBeforeSection.TabIndex = 10
        Me.txtBeforeSection.Text = ""
        '
        'txtMoveSection
        '
        Me.txtMoveSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMoveSection.Location = New System.Drawing.Point(112, 56)
        Me.txtMoveSection.MaxLength = 1
        Me.txtMoveSection.Name = "txtMoveSection"
        Me.txtMoveSection.Size = New System.Drawing.Size(32, 21)
        Me.txtMoveSection.TabIndex = 9
        Me.txtMoveSection.Text = ""
        '
        'txtDelSection
        '
        Me.txtDelSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelSection.Location = New System.Drawing.Point(112, 32)
        Me.txtDelSection.MaxLength = 1
        Me.txtDelSection.Name = "txtDelSection"
        Me.txtDelSection.Size = New System.Drawing.Size(32, 21)
        Me.txtDelSection.TabIndex = 8
        Me.txtDelSection.Text = ""
        '
        'txtAddSection
        '
        Me.txtAddSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddSection.Location = New System.Drawing.Point(112, 8)
        Me.txtAddSection.MaxLength = 65
        Me.txtAddSection.Name = "txtAddSection"
        Me.txtAddSection.Size = New System.Drawing.Size(248, 21)
        Me.txtAddSection.TabIndex = 7
        Me.txtAddSection.Text = ""
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.LightCyan
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(28, 480)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(184, 24)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "&Save Your Book Settings"
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.LightCyan
        Me.btnBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.Location = New System.Drawing.Point(224, 480)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(144, 24)
        Me.btnBack.TabIndex = 13
        Me.btnBack.Text = "Back To Main &Page"
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.LightCyan
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(380, 480)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(160, 24)
        Me.btnClear.TabIndex = 14
        Me.btnClear.Text = "C&lear Current Settings"
        '
        'btnDel
        '
        Me.btnDel.BackColor = System.Drawing.Color.LightCyan
        Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDel.Location = New System.Drawing.Point(552, 480)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(160, 24)
        Me.btnDel.TabIndex = 15
        Me.btnDel.Text = "Delete This B&ook"
        '
        'cbMail
        '
        Me.cbMail.Location = New System.Drawing.Point(232, 132)
        Me.cbMail.Name = "cbMail"
        Me.cbMail.Size = New System.Drawing.Size(84, 24)
        Me.cbMail.TabIndex = 7
        Me.cbMail.Text = "Ma&il Order"
        '
        'gbCoupon
        '
        Me.gbCoupon.Controls.Add(Me.txtSH)
        Me.gbCoupon.Controls.Add(Me.Label8)
        Me.gbCoupon.Controls.Add(Me.txtPrice)
        Me.gbCoupon.Controls.Add(Me.Label7)
        Me.gbCoupon.Controls.Add(Me.txtCS)
        Me.gbCoupon.Controls.Add(Me.Label4)
        Me.gbCoupon.Controls.Add(Me.txtAdd2)
        Me.gbCoupon.Controls.Add(Me.Label3)
        Me.gbCoupon.Controls.Add(Me.txtAdd1)
        Me.gbCoupon.Controls.Add(Me.Label2)
        Me.gbCoupon.Controls.Add(Me.txtName)
        Me.gbCoupon.Controls.Add(Me.Label1)
        Me.gbCoupon.Location = New System.Drawing.Point(8, 156)
        Me.gbCoupon.Name = "gbCoupon"
        Me.gbCoupon.Size = New System.Drawing.Size(356, 96)
        Me.gbCoupon.TabIndex = 8
        Me.gbCoupon.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(80, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(140, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'txtAdd1
        '
        Me.txtAdd1.Location = New System.Drawing.Point(80, 32)
        Me.txtAdd1.Name = "txtAdd1"
        Me.txtAdd1.Size = New System.Drawing.Size(140, 20)
        Me.txtAdd1.TabIndex = 3
        Me.txtAdd1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Address:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAdd2
        '
        Me.txtAdd2.Location = New System.Drawing.Point(80, 52)
        Me.txtAdd2.Name = "txtAdd2"
        Me.txtAdd2.Size = New System.Drawing.Size(140, 20)
        Me.txtAdd2.TabIndex = 5
        Me.txtAdd2.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Address:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCS
        '
        Me.txtCS.Location = New System.Drawing.Point(80, 72)
        Me.txtCS.Name = "txtCS"
        Me.txtCS.Size = New System.Drawing.Size(268, 20)
        Me.txtCS.TabIndex = 7
        Me.txtCS.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "City/State/Zip:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(284, 12)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(60, 20)
        Me.txtPrice.TabIndex = 9
        Me.txtPrice.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(236, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Price: $"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSH
        '
        Me.txtSH.Location = New System.Drawing.Point(284, 36)
        Me.txtSH.Name = "txtSH"
        Me.txtSH.Size = New System.Drawing.Size(60, 20)
        Me.txtSH.TabIndex = 11
        Me.txtSH.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(236, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "S&&H: $"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmCategory
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(736, 517)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.plManul)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblSetting)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(1, 1)
        Me.Name = "frmCategory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmCategory"
        Me.Panel1.ResumeLayout(False)
        Me.gbDivider.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.dgDivider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.plManul.ResumeLayout(False)
        Me.gbCoupon.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

''' <summary>
''' The standard recipe abbreviations to type by.
''' </summary>
Public Class frmAbbrev
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstAbbrev As System.Windows.Forms.ListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.lstAbbrev = New System.Windows.Forms.ListBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.lstAbbrev.SetBounds(8, 8, 240, 300)
        ' The entries are plain strings, shown in the order given because the list is not sorted;
        ' a new abbreviation only needs another string here.
        Me.lstAbbrev.Items.AddRange(New Object() {"c. - cup", "tsp. - teaspoon", "Tbsp. - tablespoon", _
            "oz. - ounce", "lb. - pound", "pt. - pint", "qt. - quart", "gal. - gallon", "pkg. - package", _
            "doz. - dozen", "env. - envelope", "sq. - square", "sm. - small", "med. - medium", "lg. - large", _
            "min. - minute", "hr. - hour", "approx. - approximately"})
        Me.btnClose.SetBounds(148, 316, 100, 24)
        Me.btnClose.Text = "&Close"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BackColor = System.Drawing.Color.LightCyan
        ' The client size leaves an 8-unit margin: the list ends at 8 + 300 = 308, the button
        ' spans 316 to 340, and 340 + 8 = 348; 148 + 100 = 248 also lines the button up with the
        ' list's right edge.
        Me.ClientSize = New System.Drawing.Size(256, 348)
        Me.Controls.AddRange(New Control() {lstAbbrev, btnClose})
        Me.CancelButton = Me.btnClose
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Abbreviations"
    End Sub

End Class

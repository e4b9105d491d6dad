''' <summary>
''' Lists the publisher's choice recipes of recpad.txt in the program folder. Choosing one writes
''' its tagged lines to recpadtemp.txt in the working folder, which frmRecipe.AddRecPad reads.
''' </summary>
Public Class frmRecpad
    Inherits System.Windows.Forms.Form

    Public SelRecipe As Boolean = False
    Public hasMultiPart As Boolean = False
    ''' <summary>
    ''' The lines of each recipe, in the order of the list; a recipe starts at its ":2" title line.
    ''' </summary>
    Private recipes As New ArrayList

    Friend WithEvents lstRecipe As System.Windows.Forms.ListBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.lstRecipe = New System.Windows.Forms.ListBox
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lstRecipe.SetBounds(8, 8, 320, 200)
        Me.btnSelect.SetBounds(120, 216, 100, 24)
        Me.btnSelect.Text = "&Select"
        Me.btnCancel.SetBounds(228, 216, 100, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(336, 248)
        Me.Controls.AddRange(New Control() {lstRecipe, btnSelect, btnCancel})
        Me.CancelButton = Me.btnCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Publisher's Choice Recipe"
    End Sub

    Private Sub frmRecpad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sLine As String
        For Each sLine In System.IO.File.ReadAllLines(System.IO.Path.Combine(Application.StartupPath, "recpad.txt"))
            ' AddRecPad reads the text from the fifth character on, so blank and short lines are left out.
            If sLine.Trim.Length = 0 OrElse sLine.Length < 4 Then Continue For
            If sLine.StartsWith(":2") Then
                recipes.Add(New ArrayList)
                lstRecipe.Items.Add(sLine.Substring(4).Trim)
            End If
            If recipes.Count > 0 Then CType(recipes(recipes.Count - 1), ArrayList).Add(sLine)
        Next
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click, lstRecipe.DoubleClick
        If lstRecipe.SelectedIndex = -1 Then
            MessageBox.Show("You did NOT select a recipe.")
            Exit Sub
        End If
        Dim lines As ArrayList = recipes(lstRecipe.SelectedIndex)
        System.IO.File.WriteAllLines("recpadtemp.txt", CType(lines.ToArray(GetType(String)), String()))
        hasMultiPart = False
        Dim sLine As String
        For Each sLine In lines
            If sLine.StartsWith(":6") Then hasMultiPart = True
        Next
        SelRecipe = True
        Me.Close()
    End Sub

End Class

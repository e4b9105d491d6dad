''' <summary>
''' An item of the ListBoxes of frmRecipe: the text shown, and the id it stands for.
''' </summary>
Public Class myList
    Public Name As String
    Public ItemData As Integer

    Public Sub New(ByVal name As String, ByVal itemData As Integer)
        Me.Name = name
        Me.ItemData = itemData
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

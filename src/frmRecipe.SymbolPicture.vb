' Declares the form's PictureBox field, WithEvents so Handles clauses can bind its events.
Partial Public Class frmRecipe

#Region " Windows Form Designer generated code "

    Public WithEvents pbSymbol As System.Windows.Forms.PictureBox

#End Region
End Class

' Declares one part of the recipe editing form: its constructor and disposal, the WithEvents
' control fields that the designer's InitializeComponent fills, and the form-level state that its
' event handlers share. Control fields are Nothing until InitializeComponent runs, so the
' constructor must call it before anything touches a control. Dispose releases the designer's
' component container only on an explicit dispose, then always defers to the base Form. The fields
' after the region hold a data adapter, table and view, readers, counters and flags that persist
' between handler calls for the life of one form instance.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.OleDb
Partial Public Class frmRecipe
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Runs the base Form constructor first, then InitializeComponent, which creates and lays out
    ''' the controls declared below; any setup added here must come after that call, because the
    ''' control fields are still Nothing before it.
    ''' </summary>
    Public Sub New()
        MyBase.New()


        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when called through Dispose rather than from finalization, so the
        ' managed component container is released only in that case.
        If disposing Then
            ' components stays Nothing when the designer added no non-visual components, so this
            ' check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the Form can still release its
        ' window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets event procedures attach through Handles clauses, and reassigning one of
    ''' these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents listSection As System.Windows.Forms.ListBox
    Friend WithEvents listRecipe As System.Windows.Forms.ListBox
    Friend WithEvents btnAddRecipe As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtBeforeRecipe As System.Windows.Forms.TextBox
    Friend WithEvents txtMoveRecipe As System.Windows.Forms.TextBox
    Friend WithEvents txtDelRecipe As System.Windows.Forms.TextBox
    Friend WithEvents txtEditRecipe As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents txtToSection As System.Windows.Forms.TextBox
    Friend WithEvents btnTally As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Section As System.Windows.Forms.ColumnHeader
    Friend WithEvents Recipes As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ckMultiPart As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblRecipeNum As System.Windows.Forms.Label
    Friend WithEvents txtSubtitle As System.Windows.Forms.TextBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents btnRecpad As System.Windows.Forms.Button
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents plRecipe As System.Windows.Forms.Panel
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents txtIngredients As System.Windows.Forms.TextBox
    Friend WithEvents txtMethod As System.Windows.Forms.TextBox
    Friend WithEvents btnSpellChecking As System.Windows.Forms.Button
    Friend WithEvents plMultipart As System.Windows.Forms.Panel
    Friend WithEvents lblMultiNum As System.Windows.Forms.Label
    Friend WithEvents txtSubmitter As System.Windows.Forms.TextBox
    Friend WithEvents txtSubheading As System.Windows.Forms.TextBox
    Friend WithEvents lblMultipart As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents plNotes As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents btnPrepart As System.Windows.Forms.Button
    Friend WithEvents btnNextpart As System.Windows.Forms.Button
    Friend WithEvents btnAbbrev As System.Windows.Forms.Button
    Friend WithEvents btnPrintRecipe As System.Windows.Forms.Button
    Friend WithEvents btnPreRecipe As System.Windows.Forms.Button
    Friend WithEvents btnNexRecipe As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#End Region

    ''' <summary>
    ''' Integer state shared across the form's handlers; each value starts at zero until a handler
    ''' assigns it.
    ''' </summary>
    Dim categoryID, recipeID, rowID, multiID, pageNum As Integer
    Dim srTitle, srTally, srRecipe As StreamReader
    Dim imgList As ImageList
    ''' <summary>
    ''' These tables and the view start as Nothing; the OleDbDataAdapter type declared two lines
    ''' below is the OLE DB class that fills and updates DataTables.
    ''' </summary>
    Dim tbRecipe, tbMultipart As DataTable
    Dim viewRecipe As DataView
    Dim daRecipe, daMultipart As OleDbDataAdapter
    ''' <summary>
    ''' newRecipe, like blnFiller declared below, starts False and keeps its value between handler
    ''' calls for as long as this form instance exists.
    ''' </summary>
    Dim newRecipe As Boolean = False
    Dim CursorPoint As Point
    Dim fieldName As String
    Dim blnFiller As Boolean = False
    ''' <summary>
    ''' Holds a TextBox reference shared between handlers; it is Nothing until some handler assigns
    ''' one.
    ''' </summary>
    Dim objTextBox As TextBox

End Class

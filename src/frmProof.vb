Imports System.IO
Imports System.Drawing.Printing

''' <summary>
''' Prints the proof copy of the open book: every recipe, the sections in CategoryID order and the
''' recipes of each in Sequency order, laid out as frmRecipe's single recipe print.
''' </summary>
Public Class frmProof
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by the print handlers: PrepareProof opens it at BeginPrint, each PrintProof call
    ''' continues reading where the previous page stopped, and FinishedProof closes it at EndPrint.
    ''' </summary>
    Dim srProof As StreamReader

    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.lblDesc = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblDesc.BackColor = System.Drawing.Color.White
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        Me.lblDesc.SetBounds(8, 8, 720, 92)
        Me.lblDesc.Text = "Print a proof copy of your book: every recipe, section by section, in the order you entered them." & vbNewLine & _
                          "Read it over carefully and mark any corrections before you submit your recipes." & vbNewLine & _
                          "Click the 'Print Recipe Proof' button to print, or 'EXIT' to go back to the Main Page."
        Me.btnPrint.BackColor = System.Drawing.Color.LightCyan
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnPrint.SetBounds(248, 196, 280, 23)
        Me.btnPrint.Text = "&Print Recipe Proof"
        Me.btnExit.BackColor = System.Drawing.Color.LightCyan
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnExit.SetBounds(652, 468, 72, 32)
        Me.btnExit.Text = "E&XIT"
        Me.BackColor = System.Drawing.Color.LightCyan
        Me.ClientSize = New System.Drawing.Size(736, 517)
        Me.Controls.AddRange(New Control() {lblDesc, btnPrint, btnExit})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(1, 1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmProof"
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The cursor is restored after the Try block, so it comes back both after printing and
        ' after an error handled by errHandle.
        Dim currentCursor As Cursor = Cursor.Current
        Try
            Cursor.Current = Cursors.WaitCursor
            ' BuildProof writes proof.txt only when the book has sections.
            If BuildProof() Then
                Dim pdProof As New PrintDocument
                AddHandler pdProof.PrintPage, AddressOf PrintProof
                AddHandler pdProof.BeginPrint, AddressOf PrepareProof
                AddHandler pdProof.EndPrint, AddressOf FinishedProof
                Dim PrintDia As New PrintDialog
                PrintDia.Document = pdProof
                ' proof.txt has already been rebuilt by this point, so cancelling the dialog still
                ' leaves the new file on disk.
                If PrintDia.ShowDialog() = DialogResult.OK Then pdProof.Print()
            End If
        Catch
            errHandle()
        End Try
        Cursor.Current = currentCursor
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            ' Replaces this screen with a fresh frmStart in the same MDI parent, sized 8 units
            ' inside the parent's display area as frmMain sizes it at startup.
            Dim frmParent As Form = Me.ParentForm
            Dim form1 As New frmStart()
            form1.MdiParent = frmParent
            form1.Width = frmParent.DisplayRectangle.Width - 8
            form1.Height = frmParent.DisplayRectangle.Height - 8
            form1.Show()
            Me.Close()
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Writes proof.txt; False, with the message the other reports give, when the book has no
    ''' sections.
    ''' </summary>
    Friend Function BuildProof() As Boolean
        ' The old proof is removed first, so when the book has no sections no file is left from an
        ' earlier run.
        If File.Exists("proof.txt") Then File.Delete("proof.txt")
        Dim cn As New OleDb.OleDbConnection(strConn)
        ' Column 0, the section's id, is what each recipe's Category is matched against below;
        ' columns 1 and 2 make up the section line.
        Dim cm As New OleDb.OleDbCommand("SELECT id,CategoryID,Category FROM CusCategory WHERE BookID=? ORDER BY CategoryID", cn)
        cm.Parameters.AddWithValue("BookID", g_bookid)
        cn.Open()
        Dim dr As OleDb.OleDbDataReader = cm.ExecuteReader()
        If Not dr.HasRows Then
            dr.Close()
            cn.Close()
            MessageBox.Show("No record fund!")
            Return False
        End If

        Using sw As StreamWriter = File.CreateText("proof.txt")
            sw.WriteLine("")
            sw.WriteLine("RECIPE  PROOF")
            sw.WriteLine("")
            sw.WriteLine(DateTime.Now.ToString)
            sw.WriteLine("=================================================================")
            sw.WriteLine("")
            While dr.Read()
                ' A separate connection is used for the recipe query while the section reader is
                ' still open on cn.
                Dim mycn As New OleDb.OleDbConnection(strConn)
                Dim mycm As New OleDb.OleDbCommand("SELECT id,Title,Subtitle,Ingredients,Method,Submitter,RecipeNotes,MultiPart FROM CusRecipes WHERE Category=? ORDER BY Sequency", mycn)
                mycm.Parameters.AddWithValue("Category", dr(0))
                mycn.Open()
                Dim rd As OleDb.OleDbDataReader = mycm.ExecuteReader()
                While rd.Read()
                    ' The section line is written once per recipe, not once per section, so a
                    ' section with no recipes leaves no trace in the proof.
                    sw.WriteLine("Section: " & dr(1) & " - " & dr(2))
                    sw.WriteLine(CStr(IIf(rd.IsDBNull(1), "", rd(1))).ToUpper)
                    ' AndAlso keeps the comparison from running on a null, so a null or empty
                    ' subtitle writes no line; the same pattern guards the subheading and
                    ' submitter below.
                    If Not rd.IsDBNull(2) AndAlso rd(2) <> "" Then sw.WriteLine("( " & rd(2) & " )")
                    sw.WriteLine("")
                    ' Only 'Y' takes the parts from CusRecipeTemp, in id order; 'N', null or any
                    ' other value prints the recipe's own Ingredients and Method columns.
                    If Not rd.IsDBNull(7) AndAlso rd(7) = "Y" Then
                        Dim pcn As New OleDb.OleDbConnection(strConn)
                        Dim pcm As New OleDb.OleDbCommand("SELECT Subheading,Ingredients,Method FROM CusRecipeTemp WHERE RecipeID=? ORDER BY id", pcn)
                        pcm.Parameters.AddWithValue("RecipeID", rd(0))
                        pcn.Open()
                        Dim pr As OleDb.OleDbDataReader = pcm.ExecuteReader()
                        While pr.Read()
                            If Not pr.IsDBNull(0) AndAlso pr(0) <> "" Then sw.WriteLine(pr(0))
                            sw.WriteLine("")
                            WriteBlock(sw, pr(1))
                            WriteBlock(sw, pr(2))
                        End While
                        pr.Close()
                        pcn.Close()
                    Else
                        WriteBlock(sw, rd(3))
                        WriteBlock(sw, rd(4))
                    End If
                    WriteBlock(sw, rd(6))
                    If Not rd.IsDBNull(5) AndAlso rd(5) <> "" Then
                        ' At most two submitter lines, as on the single recipe print.
                        Dim aSubTemp() As String = CStr(rd(5)).Split(vbCrLf)
                        Dim subIdx As Integer
                        ' Math.Min caps the index at 1: three lines give an upper bound of 2, so
                        ' indexes 0 and 1 print; one line gives 0, so one prints.
                        For subIdx = 0 To Math.Min(1, aSubTemp.GetUpperBound(0))
                            sw.WriteLine(aSubTemp(subIdx).Trim)
                        Next
                        sw.WriteLine("")
                    End If
                    sw.WriteLine("-----------------------------------------------------------------")
                    sw.WriteLine("")
                End While
                rd.Close()
                mycn.Close()
            End While
            dr.Close()
            cn.Close()
            sw.WriteLine("******  END OF REPORT *****")
        End Using
        ' True whenever the book has sections, even if none holds a recipe; the file then has only
        ' the header and the END OF REPORT line.
        Return True
    End Function

    ''' <summary>
    ''' Writes a text field a line at a time, lines over 68 characters wrapped, then a blank line.
    ''' An empty field writes nothing.
    ''' </summary>
    Private Sub WriteBlock(ByVal sw As StreamWriter, ByVal field As Object)
        ' OrElse tests for DBNull before CStr runs; text of only blanks is treated as empty and
        ' writes not even the blank line.
        If IsDBNull(field) OrElse CStr(field).Trim = "" Then Exit Sub
        Dim sLine As String
        ' TrimEnd drops trailing blank lines first, so the block does not end in extra blank lines
        ' before the one written after the loop.
        For Each sLine In CStr(field).TrimEnd.Split(vbCrLf)
            ' The length is measured after trimming: a 70-character line goes through WordWrap at
            ' width 68 and its result is split again below, while a 68-character line is written
            ' as it is.
            If sLine.Trim.Length > 68 Then sLine = WordWrap(sLine.Trim, 68)
            Dim piece As String
            For Each piece In sLine.Split(vbCrLf)
                ' Trimming each piece also removes any line-break character left at its ends by
                ' the split.
                sw.WriteLine(piece.Trim)
            Next
        Next
        sw.WriteLine("")
    End Sub

    Private Sub PrepareProof(ByVal sender As Object, ByVal e As PrintEventArgs)
        srProof = File.OpenText("proof.txt")
    End Sub

    Private Sub FinishedProof(ByVal sender As Object, ByVal e As PrintEventArgs)
        srProof.Close()
    End Sub

    ''' <summary>
    ''' 51 lines of 12-point Arial a page, as the other reports print.
    ''' </summary>
    Private Sub PrintProof(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim count As Integer = 0
        Dim YPosition As Integer = 60
        Dim ft As New Font("Arial", 12, FontStyle.Regular)
        Dim nLineH As Integer = ft.GetHeight(e.Graphics)
        FitPage(e.Graphics)
        ' Stops at 51 lines or when the file is exhausted; each line is drawn at x = 100, starting
        ' at y = 60 and moving down by the font height converted to a whole number.
        While count < 51 AndAlso srProof.Peek <> -1
            e.Graphics.DrawString(srProof.ReadLine, ft, Brushes.Black, 100, YPosition)
            YPosition += nLineH
            count += 1
        End While
        ' A page asks for another only when it was full and text remains: 120 lines print as 51,
        ' 51 and 18, and exactly 51 lines give one page with no blank page after it.
        e.HasMorePages = (count = 51 AndAlso srProof.Peek <> -1)
        ft.Dispose()
    End Sub

End Class

''' <summary>
''' Start screen of the recipe program. It enables its buttons according to whether a book is open
''' and has a category. From here it opens the section, recipe and proof forms as MDI children,
''' edits a book, merges recipes from another database, or finishes a book. Finishing copies
''' deliver.bch to C:\Temp, then buildSum writes summary.txt and pdoc1 prints it. The BeginPrint,
''' PrintPage and EndPrint handlers share the srSummary reader, so the file must exist before Print
''' is called. g_bookid, strConn, cmdParam and category come from outside the class; LoadForm sets
''' category and buildSum reads it.
''' </summary>
Public Class frmStart
    Inherits System.Windows.Forms.Form
    Dim pageNum As Integer

    Dim srRecipe As System.IO.StreamReader
    ''' <summary>
    ''' Reader over summary.txt. It is opened at BeginPrint, advanced by each PrintPage call and
    ''' closed at EndPrint, so each page continues where the last one stopped.
    ''' </summary>
    Dim srSummary As System.IO.StreamReader
    ''' <summary>
    ''' Recipe count of the open book, filled by buildSum through its ByRef parameter before
    ''' printing.
    ''' </summary>
    Dim totalRecipe As Integer = 0

    ''' <summary>
    ''' Points the dictionary engine at its ini file and its main and user dictionary files in the
    ''' program folder, decides whether merging is offered, then sets the buttons. Any failure goes
    ''' to errHandle.
    ''' </summary>
    Private Sub frmStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            '*** SSCE Support Code Begin ***
            Call SSCE_SetKey(0) 'call this function with your company's registration code
            SSCE_SetIniFile(Application.StartupPath + "\ssce.ini") 'Set the path for the SSCE key file
            SSCE_SetMainLexPath(Application.StartupPath) 'Set the path of the Main dictionary files
            SSCE_SetUserLexPath(Application.StartupPath) 'Set the path of the User dictionary files
            SSCE_SetMainLexFiles("ssceam.tlx,ssceam2.clx") 'Set the main dictionary file name(s)
            SSCE_SetUserLexFiles("userdic.tlx,sscebr.tlx,ssceca.tlx,sscebr2.clx,ssceca2.clx") 'Set the user dictionary file name(s)

            ' cmdParam holds the path of the database that btnMerge_Click reads, so the merge
            ' button appears only when a command-line value was given.
            If cmdParam <> "" Then
                btnMerge.Visible = True
            Else
                btnMerge.Visible = False
            End If

            Call LoadForm()
        Catch

            errHandle()

        End Try

    End Sub

    ''' <summary>
    ''' Sets which steps are available. Later steps need an open book, and then a category stored
    ''' for that book in OPPINQ.
    ''' </summary>
    Private Sub LoadForm()


        ' A g_bookid of zero or less means no book is open. Only the book button works then, since
        ' every other step queries by g_bookid.
        If g_bookid <= 0 Then
            btnBook.Enabled = True
            btnCategory.Enabled = False
            btnRecipe.Enabled = False
            pbRecipe.Enabled = False
            btnSetting.Enabled = False
            pbSetting.Enabled = False
            btnPrint.Enabled = False
            pbPrint.Enabled = False
            btnMove.Enabled = False
            pbMove.Enabled = False
        Else
            btnBook.Enabled = True
            btnCategory.Enabled = True
            ' category is shared with buildSum, which turns it into the divider text of the
            ' deliver report.
            category = ""

            Dim objConnection As New OleDb.OleDbConnection(strConn)
            Dim strSQL As String

            strSQL = "SELECT Category FROM OPPINQ WHERE id=" & g_bookid

            Dim objcommand As OleDb.OleDbCommand
            objcommand = New OleDb.OleDbCommand(strSQL, objConnection)

            objConnection.Open()
            ' A null Category becomes an empty string, which the check below treats as not set.
            category = IIf(IsDBNull(objcommand.ExecuteScalar), "", objcommand.ExecuteScalar)
            objConnection.Close()

            ' Without a category, the recipe, settings, print and finish steps stay off. Each
            ' button and its picture box are set as a pair.
            If category = "" Then
                btnRecipe.Enabled = False
                pbRecipe.Enabled = False
                btnSetting.Enabled = False
                pbSetting.Enabled = False
                btnPrint.Enabled = False
                pbPrint.Enabled = False
                btnMove.Enabled = False
                pbMove.Enabled = False
            Else
                btnRecipe.Enabled = True
                pbRecipe.Enabled = True
                btnSetting.Enabled = True
                pbSetting.Enabled = True
                btnPrint.Enabled = True
                pbPrint.Enabled = True
                btnMove.Enabled = True
                pbMove.Enabled = True
            End If
        End If

    End Sub

    Private Sub Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        exitApp()

    End Sub
    ''' <summary>
    ''' Handles both the settings button and its picture box.
    ''' </summary>
    Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click, pbSetting.Click
        pDialog1.Document = pdoc1
        pDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the section form as an MDI child of this form's parent, 8 pixels smaller than the
    ''' parent's display area each way, then closes the start screen.
    ''' </summary>
    Private Sub btnCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCategory.Click

        Dim currentCursor As Cursor = Cursor.Current

        Try

            Cursor.Current = Cursors.WaitCursor

            Dim parent As Form = Me.ParentForm
            Dim frmCategory As New frmCategory
            frmCategory.MdiParent = parent
            frmCategory.Width = parent.DisplayRectangle.Width - 8
            frmCategory.Height = parent.DisplayRectangle.Height - 8
            frmCategory.Show()
            Me.Close()
            Cursor.Current = currentCursor


        Catch

            errHandle()

        End Try

    End Sub

    ''' <summary>
    ''' Opens the recipe form only if the open book already has at least one section in CusCategory.
    ''' Otherwise it tells the user to create sections first.
    ''' </summary>
    Private Sub btnRecipe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecipe.Click

        Dim currentCursor As Cursor = Cursor.Current

        Try

            Cursor.Current = Cursors.WaitCursor

            Dim objConnection As New OleDb.OleDbConnection(strConn)
            Dim objCommand As OleDb.OleDbCommand
            Dim objDataReader As OleDb.OleDbDataReader
            Dim strSQL, strMsg3 As String

            strSQL = "SELECT id,CategoryID,Category FROM CusCategory WHERE BookID=" & g_bookid & " ORDER BY CategoryID"
            objCommand = New OleDb.OleDbCommand(strSQL, objConnection)
            objConnection.Open()
            objDataReader = objCommand.ExecuteReader()
            ' Only whether any row exists matters; the reader's rows are never read.
            If objDataReader.HasRows = True Then
                Dim parent As Form = Me.ParentForm
                Dim frmRecipe As New frmRecipe
                frmRecipe.MdiParent = parent
                frmRecipe.Width = parent.DisplayRectangle.Width - 8
                frmRecipe.Height = parent.DisplayRectangle.Height - 8
                frmRecipe.Show()
                Me.Close()

            Else
                strMsg3 = "You must set up your section titles before entering recipes!"
                MessageBox.Show(strMsg3)
            End If
            objDataReader.Close()
            objConnection.Close()

            Cursor.Current = currentCursor

        Catch

            errHandle()

        End Try
    End Sub

    ''' <summary>
    ''' Opens the proof form as a full-size MDI child and closes the start screen, the same way as
    ''' the section button does.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Dim currentCursor As Cursor = Cursor.Current

        Try

            Cursor.Current = Cursors.WaitCursor

            Dim parent As Form = Me.ParentForm
            Dim frmProof As New frmProof
            frmProof.MdiParent = parent
            frmProof.Width = parent.DisplayRectangle.Width - 8
            frmProof.Height = parent.DisplayRectangle.Height - 8
            frmProof.Show()
            Me.Close()
            Cursor.Current = currentCursor

        Catch

            errHandle()

        End Try


    End Sub

    ''' <summary>
    ''' Finishes a book. A modal dialog decides whether to go on; if so, deliver.bch is copied to
    ''' C:\Temp and the deliver report is built and printed.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMove.Click

        Dim currentCursor As Cursor = Cursor.Current

        Try

            Dim frmFinal As New frmFinal
            Dim hTypist As Boolean
            frmFinal.ShowDialog()
            ' Read before Dispose. Only a true hasTypist continues; otherwise nothing else
            ' happens.
            hTypist = frmFinal.hasTypist
            frmFinal.Dispose()

            If hTypist = True Then

                Cursor.Current = Cursors.WaitCursor

                Dim s1 As String

                s1 = GetFileName(g_bookid)
                s1 = "deliver.bch"

                ' The relative name resolves against the current working directory.
                If System.IO.File.Exists(s1) = True Then
                    If Not System.IO.Directory.Exists("C:\Temp") Then
                        System.IO.Directory.CreateDirectory("C:\Temp")

                    End If
                    ' Overwrites any earlier copy in C:\Temp.
                    System.IO.File.Copy(s1, "C:\Temp\" & s1, True)
                    MessageBox.Show("A recipe file named deliver.bch has been created in c:\temp folder. Please copy/burn this file to a CD or save it to a disk and send it with your order form to:" & vbCrLf & _
                    "Rennovio Publishing" & vbCrLf & _
                    "100 Sample Avenue" & vbCrLf & _
                    "Springfield, ST 00000" & vbCrLf & vbCrLf & _
                    "Or" & vbCrLf & vbCrLf & _
                    "Rennovio Publishing" & vbCrLf & _
                    "P.O.Box 000" & vbCrLf & _
                    "Springfield, ST 00001")
                    ' The deliver report goes on top of the proof copy, on the printer picked in
                    ' Check/Change Printer Settings.
                    buildSum(totalRecipe)
                    ' PrintPage reads summary.txt, which buildSum has just rewritten.
                    pdoc1.Print()
                Else
                    MessageBox.Show("File Not Fund!")
                    Exit Sub
                End If

                Cursor.Current = currentCursor

            End If


        Catch

            errHandle()

        End Try

    End Sub



    ''' <summary>
    ''' total is ByRef and receives the recipe count of the open book.
    ''' </summary>
    Private Sub buildSum(ByRef total As Integer)
        ' Starts as Nothing so the Catch block closes the writer only if it was created.
        Dim sw As System.IO.StreamWriter = Nothing

        Try

            ' delete the datafile
            If System.IO.File.Exists("summary.txt") = True Then
                ' Removing the old report first means a book with no sections leaves no stale
                ' summary behind.
                System.IO.File.Delete("summary.txt")
            End If

            Dim objConnection As New OleDb.OleDbConnection(strConn)
            Dim objConn2 As OleDb.OleDbConnection
            Dim objCommand, objCommand2 As OleDb.OleDbCommand
            Dim objDataReader As OleDb.OleDbDataReader
            Dim strSQL, strSQL2 As String

            strSQL = "SELECT COUNT(CusRecipes.id) FROM CusRecipes INNER JOIN CusCategory ON CusRecipes.Category = CusCategory.id WHERE CusCategory.BookID=?"
            objCommand = New OleDb.OleDbCommand(strSQL, objConnection)
            objCommand.Parameters.AddWithValue("BookID", g_bookid)
            objConnection.Open()
            ' The INNER JOIN counts only recipes linked to sections of this book.
            total = objCommand.ExecuteScalar()
            objConnection.Close()

            ' get info from database
            strSQL = "SELECT CusCategory.CategoryID, CusCategory.Category, Count(CusRecipes.id) AS CountOfid " & _
                     "FROM CusCategory LEFT JOIN CusRecipes ON CusCategory.id = CusRecipes.Category " & _
                     "WHERE CusCategory.BookID=? " & _
                     "GROUP BY CusCategory.CategoryID, CusCategory.Category " & _
                     "ORDER BY CusCategory.CategoryID;"

            ' LEFT JOIN keeps sections that have no recipes. COUNT of CusRecipes.id ignores their
            ' nulls, so such a section reports 0.
            objCommand = New OleDb.OleDbCommand(strSQL, objConnection)
            objCommand.Parameters.AddWithValue("BookID", g_bookid)

            objConnection.Open()

            ' This reader stays open while the header and the other queries run on objConn2. Its
            ' rows are written last, as the section table.
            objDataReader = objCommand.ExecuteReader()

            If objDataReader.HasRows = True Then

                ' create a new datafile with the stream writer
                sw = System.IO.File.CreateText("summary.txt")

                sw.WriteLine("")
                sw.WriteLine("DELIVER  REPORT")
                sw.WriteLine("")
                sw.WriteLine(Date.Now.ToString)
                sw.WriteLine("")

                sw.WriteLine("=================================================================")
                sw.WriteLine("Include this page on top of your proof copy.")
                sw.WriteLine("")
                sw.WriteLine("Total Number of Recipes: " & total)
                sw.WriteLine("=================================================================")
                sw.WriteLine("")
                sw.WriteLine("")
                sw.WriteLine("-----------------------------------------------------------------")
                sw.WriteLine("These recipes have been typed and proofed by:")
                sw.WriteLine("")

                ' Empty arrays have an upper bound of -1, so a null field makes its loop below
                ' write nothing.
                Dim Typist() As String = {}
                Dim proofReader() As String = {}

                objConn2 = New OleDb.OleDbConnection(strConn)
                strSQL2 = "SELECT Typist,ProofReader FROM OPPINQ WHERE id=?"
                objCommand2 = New OleDb.OleDbCommand(strSQL2, objConn2)
                objCommand2.Parameters.AddWithValue("id", g_bookid)
                objConn2.Open()
                Dim dr As OleDb.OleDbDataReader
                dr = objCommand2.ExecuteReader()

                ' The query is by id. If it returned several rows, the last non-null value of each
                ' field would win.
                While (dr.Read())
                    'need to look for crlf
                    If Not dr.IsDBNull(0) Then
                        ' Splitting on line breaks gives each name stored on its own line in the
                        ' field its own report line.
                        Typist = dr.GetString(0).Split(Microsoft.VisualBasic.ControlChars.CrLf)

                    End If
                    If Not dr.IsDBNull(1) Then
                        proofReader = dr.GetString(1).Split(Microsoft.VisualBasic.ControlChars.CrLf)

                    End If
                End While
                dr.Close()
                objConn2.Close()

                Dim str3 As String
                Dim i As Integer

                For i = 0 To Typist.GetUpperBound(0)
                    ' Trim strips spaces and leftover line-break characters. For example, "Ann"
                    ' and "Bob" on two lines give "Ann, Typist" and "Bob, Typist".
                    str3 = Typist(i).Trim & ", Typist"
                    sw.WriteLine(str3)
                Next i
                For i = 0 To proofReader.GetUpperBound(0)
                    str3 = proofReader(i).Trim & ", Proofreader"
                    sw.WriteLine(str3)
                Next i

                sw.WriteLine("")
                sw.WriteLine("-----------------------------------------------------------------")
                sw.WriteLine("")

                Dim n As Integer
                Dim catg As String
                Dim catgText As String = ""
                catg = category

                ' Maps the book's category code to the divider description. Any other code,
                ' including an empty one, prints UNKNOWN.
                Select Case catg
                    Case "FCD"
                        catgText = "Rennovio Color Dividers"
                    Case "FBD"
                        catgText = "Rennovio Black/White Dividers"
                    Case "CCD"
                        catgText = "Custom Color Dividers"
                    Case "CBD"
                        catgText = "Custom Black/White Dividers"
                    Case Else
                        catgText = "UNKNOWN"
                End Select

                ' This counts the current book's sections.
                strSQL = "SELECT COUNT(CategoryID) FROM CusCategory WHERE BookID=?"
                ' objConn2 was closed after the typist query and is reopened here for the section
                ' count.
                objCommand2 = New OleDb.OleDbCommand(strSQL, objConn2)
                objCommand2.Parameters.AddWithValue("BookID", g_bookid)

                objConn2.Open()
                ' A null count becomes 0 for the Dividers line.
                n = IIf(IsDBNull(objCommand2.ExecuteScalar()), 0, objCommand2.ExecuteScalar())
                objConn2.Close()

                sw.WriteLine("================================================================")
                sw.WriteLine("Dividers: " & n & " " & catgText)
                sw.WriteLine("================================================================")
                sw.WriteLine("                                                       Number of")
                sw.WriteLine("Section                                                 Recipes")
                sw.WriteLine("-----------------------------------------------------------------")
                sw.WriteLine("")


                Dim str1 As String

                While objDataReader.Read

                    ' Builds a 60-character row. For example, "3 - Desserts" is padded to 50
                    ' characters, then a count of 12 is right-aligned in 10, so the counts line up
                    ' under the Number of Recipes heading.
                    str1 = CStr(objDataReader(0) & " - " & objDataReader(1)).PadRight(50) & CStr(objDataReader(2)).PadLeft(10)

                    sw.WriteLine(str1)

                End While

                objDataReader.Close()

                objDataReader = Nothing

                objConnection.Close()

                objConnection = Nothing

                sw.WriteLine("")
                sw.WriteLine("-----------------------------------------------------------------")
                sw.WriteLine("")

                sw.WriteLine("")
                sw.WriteLine("******  END OF REPORT *****")
                sw.Close()
                sw = Nothing

            Else

                ' With no sections, no report file is written. total is already set when the
                ' method returns.
                MessageBox.Show("No record fund!")
                objDataReader.Close()
                objConnection.Close()
                Exit Sub

            End If

        Catch

            ' Releases summary.txt before errHandle runs, so the file is not left locked.
            If sw IsNot Nothing Then sw.Close()
            errHandle()

        End Try

    End Sub



    ''' <summary>
    ''' BeginPrint opens the report once per print job. buildSum must have written summary.txt
    ''' before pdoc1.Print is called.
    ''' </summary>
    Private Sub Preparetally(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdoc1.BeginPrint

        srSummary = System.IO.File.OpenText("summary.txt")

    End Sub

    ''' <summary>
    ''' EndPrint closes the reader that PrintPage advanced.
    ''' </summary>
    Private Sub Finishedtally(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdoc1.EndPrint

        srSummary.Close()

    End Sub

    ''' <summary>
    ''' Each call draws up to 51 lines of Arial 12 at x 100, starting at y 60. Each line is one font
    ''' height below the last.
    ''' </summary>
    Private Sub Printtally(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdoc1.PrintPage

        Dim line As String
        Dim count As Integer
        Dim YPosition As Integer
        Dim MAX_PAGELINES As Integer = 51
        Dim nLineH As Integer
        Dim ft As Font

        count = 0
        YPosition = 60
        ft = New Font("Arial", 12, FontStyle.Regular)
        nLineH = ft.GetHeight(e.Graphics)
        FitPage(e.Graphics)


        While count < MAX_PAGELINES
            If srSummary.Peek = -1 Then
                Exit While
            End If
            line = srSummary.ReadLine
            e.Graphics.DrawString(line, ft, Brushes.Black, 100, YPosition)
            YPosition += nLineH
            count += 1
        End While

        ' Another page is asked for only when a full 51 lines were drawn and text remains. For
        ' example, 120 lines print as 51, 51 and 18; exactly 51 lines print on one page.
        If count < MAX_PAGELINES OrElse srSummary.Peek = -1 Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
        ' The font is created for each page, so it is disposed at the end of each call.
        ft.Dispose()

    End Sub

    ''' <summary>
    ''' Copies every recipe of the database named on the command line, with its parts, to the end
    ''' of the open book's section that has the same letter; a recipe whose letter the book has no
    ''' section for is left out.
    ''' </summary>
    Private Sub btnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMerge.Click
        Dim currentCursor As Cursor = Cursor.Current
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The command-line path may arrive in quotes, which are trimmed before it becomes the
            ' Jet data source.
            Dim source As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & cmdParam.Trim(ControlChars.Quote))
            Dim recipes As New DataTable
            Dim objCommand As New OleDb.OleDbCommand("SELECT CusRecipes.id,CusCategory.CategoryID,Title,Subtitle,Subheading,Ingredients,Method,Submitter,RecipeNotes,Symbol,MultiPart " & _
                "FROM CusRecipes INNER JOIN CusCategory ON CusRecipes.Category=CusCategory.id ORDER BY CusCategory.CategoryID,Sequency", source)
            source.Open()
            Dim daSource As New OleDb.OleDbDataAdapter(objCommand)
            ' All source recipes are loaded at once, ordered by source section letter and then
            ' Sequency.
            daSource.Fill(recipes)

            Dim objConnection As New OleDb.OleDbConnection(strConn)
            Dim merged As Integer = 0
            Dim recipe As DataRow
            objConnection.Open()
            For Each recipe In recipes.Rows
                objCommand = New OleDb.OleDbCommand("SELECT id FROM CusCategory WHERE BookID=? AND CategoryID=?", objConnection)
                objCommand.Parameters.AddWithValue("BookID", g_bookid)
                objCommand.Parameters.AddWithValue("CategoryID", recipe("CategoryID"))
                ' ExecuteScalar returns Nothing when no section matches. For example, a source
                ' recipe in section C is skipped, and not counted, if the open book has only A and
                ' B.
                Dim section As Object = objCommand.ExecuteScalar()
                If section Is Nothing Then Continue For

                objCommand = New OleDb.OleDbCommand("INSERT INTO CusRecipes(Category,Title,Subtitle,Subheading,Ingredients,Method,Submitter,RecipeNotes,Symbol,MultiPart,Sequency) " & _
                    "VALUES(?,?,?,?,?,?,?,?,?,?,?)", objConnection)
                objCommand.Parameters.AddWithValue("Category", section)
                Dim i As Integer
                ' Columns 2 to 10 of the source query are Title through MultiPart, in the same
                ' order as the INSERT placeholders after Category. OLE DB parameters bind by
                ' position, so this order must match.
                For i = 2 To 10
                    objCommand.Parameters.AddWithValue(recipes.Columns(i).ColumnName, recipe(i))
                Next
                objCommand.Parameters.AddWithValue("Sequency", getSequency(section))
                objCommand.ExecuteNonQuery()
                ' The new recipe's id is taken as the highest id in CusRecipes right after the
                ' insert.
                Dim newID As Integer = New OleDb.OleDbCommand("SELECT MAX(id) FROM CusRecipes", objConnection).ExecuteScalar()

                Dim parts As New DataTable
                ' Parts are read from the source by the old recipe id and stored under newID, in
                ' their source id order.
                objCommand = New OleDb.OleDbCommand("SELECT Subheading,Ingredients,Method FROM CusRecipeTemp WHERE RecipeID=? ORDER BY id", source)
                objCommand.Parameters.AddWithValue("RecipeID", recipe("id"))
                daSource = New OleDb.OleDbDataAdapter(objCommand)
                daSource.Fill(parts)
                Dim part As DataRow
                For Each part In parts.Rows
                    objCommand = New OleDb.OleDbCommand("INSERT INTO CusRecipeTemp(RecipeID,Subheading,Ingredients,Method) VALUES(?,?,?,?)", objConnection)
                    objCommand.Parameters.AddWithValue("RecipeID", newID)
                    objCommand.Parameters.AddWithValue("Subheading", part(0))
                    objCommand.Parameters.AddWithValue("Ingredients", part(1))
                    objCommand.Parameters.AddWithValue("Method", part(2))
                    objCommand.ExecuteNonQuery()
                Next
                ' Counts only recipes that were copied, not skipped ones.
                merged += 1
            Next
            objConnection.Close()
            source.Close()
            Cursor.Current = currentCursor
            MessageBox.Show(merged & " recipe(s) have been merged.")
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the book dialog modally. A new book goes straight to section setup; a changed book
    ''' refreshes the buttons; no change does nothing.
    ''' </summary>
    Private Sub btnBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBook.Click

        Dim currentCursor As Cursor = Cursor.Current

        Try
            Cursor.Current = Cursors.WaitCursor


            Dim frmBook As New frmBook
            Dim done, nbook As Boolean
            frmBook.ShowDialog()
            ' Both flags are read before Dispose, because the dialog object is not used
            ' afterwards.
            done = frmBook.changed
            nbook = frmBook.newBook
            frmBook.Dispose()

            If done = True Then
                If nbook = True Then
                    Dim parent As Form = Me.ParentForm
                    Dim frmCategory As New frmCategory
                    frmCategory.MdiParent = parent
                    frmCategory.Width = parent.DisplayRectangle.Width - 8
                    frmCategory.Height = parent.DisplayRectangle.Height - 8
                    frmCategory.Show()
                Else
                    Call LoadForm()
                End If
            End If

            Cursor.Current = currentCursor


        Catch ex As Exception

            errHandle()

        End Try

    End Sub

End Class

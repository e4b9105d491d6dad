' Shared helpers and global state for a recipe-book program backed by a Jet database in the
' program folder: exit confirmation, error display, sequence numbering, cleanup of blank or
' repeated rows, word wrapping and export of a book to a tagged text file. OutputBook reads the
' book chosen in g_bookid as optional coupon data, then optional text fillers, then categories,
' then each category's recipes, and writes one tagged line per item, sending every line longer
' than 68 characters through WordWrap. ClearDuplicatePart walks the same category-to-recipe path,
' collects the pieces of each multi-part recipe and passes them to RemoveDul, which deletes
' repeats. Each routine opens its own connections from strConn, and nested reads use an extra
' connection because an OleDbConnection carries only one open data reader at a time. OutputBook
' and ClearDuplicatePart read g_bookid, and OutputBook also reads g_Coupon and g_TextFiller, so
' these must be set before either is called.
Option Strict Off
Option Explicit On 
Imports System.Data.OleDb
Module Module1
    ''' <summary>
    ''' Jet 4.0 OLE DB connection string pointing at shortcut.mdb in the folder the executable
    ''' started from; every query in this module builds a new connection from it.
    ''' </summary>
    Public strConn As String = _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
            Application.StartupPath & _
            "\shortcut.mdb"
    ''' <summary>
    ''' Id of the book being worked on; OutputBook and ClearDuplicatePart filter categories, fillers
    ''' and coupon data by it, and it starts at 0 until set.
    ''' </summary>
    Public g_bookid As Integer = 0
    Public g_FontName As String = "Microsoft Sans Serif"
    Public g_FontSize As Single = 14
    Public category As String
    Public recipeNotes As String
    Public symbol As String
    Public cmdParam As String
    Public g_init As String
    ''' <summary>
    ''' Only the exact value "Y" makes OutputBook write the text filler section; any other value,
    ''' including Nothing, skips it.
    ''' </summary>
    Public g_TextFiller As String
    ''' <summary>
    ''' Written into the COUPON() field of the first control line, and only the exact value "Y" also
    ''' makes OutputBook write the price, name and address block.
    ''' </summary>
    Public g_Coupon As String

    ''' <summary>
    ''' Asks for confirmation and, on Yes, removes recipes with an empty title before ending the
    ''' application; on No nothing changes.
    ''' </summary>
    Public Sub exitApp()
        Dim i As Integer

        i = MessageBox.Show("Are you sure that you want to exit application?", "", MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        If i = DialogResult.Yes Then
            ' Runs before Application.Exit so that recipe rows saved with a blank title do not
            ' outlive the session.
            DeleteEmptyTitle()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Reads the VB Err object, which a Catch block fills in, so it shows useful text only when
    ''' called from inside a Catch as this module does.
    ''' </summary>
    Public Sub errHandle()
        MessageBox.Show("An error occurred. " & vbCrLf & _
                        " Description: " & Err.Description & vbCrLf & _
                        " Source: " & Err.Source, _
                        "Error Message", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error, _
                        MessageBoxDefaultButton.Button1, _
                        MessageBoxOptions.DefaultDesktopOnly)

    End Sub

    ''' <summary>
    ''' Returns the next free Sequency number for a category, the highest stored value plus one;
    ''' OutputBook lists recipes in this order. Example: if category 7 holds sequencies 1, 2 and 5,
    ''' the result is 6.
    ''' </summary>
    Public Function getSequency(ByVal cid As Integer) As Integer
        Dim objcmd As OleDbCommand
        Dim objconn As OleDbConnection
        Dim strSQL As String

        Dim maxsequency As Integer

        objconn = New OleDbConnection(strConn)
        strSQL = "SELECT MAX(Sequency) FROM CusRecipes WHERE Category=" & cid

        objcmd = New OleDbCommand(strSQL, objconn)
        objconn.Open()

        ' MAX over no rows yields NULL, which is mapped to 0, so the first recipe in an empty
        ' category gets 1; under Option Strict Off the Object from IIf is converted to Integer
        ' implicitly.
        maxsequency = IIf(IsDBNull(objcmd.ExecuteScalar()), 0, objcmd.ExecuteScalar())
        objconn.Close()
        getSequency = maxsequency + 1
    End Function

    ''' <summary>
    ''' Deletes every recipe whose Title is exactly the empty string; a NULL title does not match
    ''' Title='' in SQL, so such rows remain. Failures are shown through errHandle and not passed on
    ''' to the caller.
    ''' </summary>
    Public Sub DeleteEmptyTitle()
        Dim objcmd As OleDbCommand
        Dim objconn As OleDbConnection
        Dim strSQL As String

        Try
            objconn = New OleDbConnection(strConn)
            strSQL = "DELETE FROM CusRecipes WHERE Title=''"

            objcmd = New OleDbCommand(strSQL, objconn)
            objconn.Open()
            objcmd.ExecuteNonQuery()
            objconn.Close()
        Catch
            errHandle()
        End Try
    End Sub

    ''' <summary>
    ''' Breaks text into lines at spaces and joins them with vbCrLf; callers split on vbCr and trim
    ''' each piece to drop the leftover line feed. Example with length 7: "aaa bbb ccc" builds "aaa
    ''' bbb " and then puts "ccc" on a new line, because 8 plus 3 exceeds 8.
    ''' </summary>
    Function WordWrap(ByVal st As String, ByVal length As Integer) As String

        ' The line buffer keeps the trailing space of each word, so the limit is raised by one;
        ' the text of a line up to its last word may thus reach length+1 characters, as with "aaa
        ' bbbb" when length is 7.
        length = length + 1
        st = st.Trim()
        Dim LineIs As String = ""
        Dim ret As String = ""

        While True
            Dim LineLength As Integer = LineIs.Length
            Dim First As Integer = st.IndexOf(" ")
            ' No space remains, so st is the last word; it joins the current line or starts a new
            ' one depending on the same limit. A text with no spaces at all is returned whole,
            ' even when longer than length.
            If First < 0 Then
                If LineLength <> 0 Then
                    If LineLength + st.Length > length Then
                        ret += LineIs + vbCrLf + st
                    Else
                        ret += LineIs + st
                    End If
                Else
                    ret += st
                End If
                Exit While
            End If
            ' The next word plus its space is moved from st into the line buffer.
            If LineLength + First <= length Then
                LineIs += st.Substring(0, First + 1)
                st = st.Substring(First + 1)
            Else
                ' A single word longer than the limit is cut after length characters; the cut
                ' piece goes straight to the output after a line break, and the rest of the word
                ' is processed again.
                If First > length Then
                    ret += LineIs + vbCrLf + st.Substring(0, length) + " "
                    LineIs = ""
                    st = st.Substring(length)
                Else
                    ' The word does not fit, so the current line is emitted and the loop retries
                    ' the same word on an empty line.
                    ret += LineIs + vbCrLf
                    LineIs = ""
                End If
            End If
        End While
        WordWrap = ret
    End Function

    ''' <summary>
    ''' Builds a file name from the ProNum column of OPPINQ row id, followed by a dot and the Init
    ''' value of row 1 of the Init table. Example: ProNum "1234" and Init "AB" give "1234.AB"; a
    ''' NULL ProNum gives "" and the Init lookup is skipped.
    ''' </summary>
    Public Function GetFileName(ByVal id As Integer) As String
        Dim objcmd As OleDbCommand
        Dim objconn As OleDbConnection
        Dim strSQL As String

        Dim initial As String = ""

        objconn = New OleDbConnection(strConn)
        strSQL = "SELECT ProNum FROM OPPINQ WHERE id=" & id

        objcmd = New OleDbCommand(strSQL, objconn)
        objconn.Open()

        initial = IIf(IsDBNull(objcmd.ExecuteScalar()), "", objcmd.ExecuteScalar())

        If initial <> "" Then
            strSQL = "SELECT Init FROM Init WHERE id=1"
            objcmd = New OleDbCommand(strSQL, objconn)

            initial = initial & ("." & objcmd.ExecuteScalar())
        End If

        objconn.Close()
        objconn.Dispose()

        Return initial
    End Function

    ''' <summary>
    ''' Writes the whole current book to deliver.bch in the tag format used below (:1 category, :2
    ''' title, :7 subtitle, :3 ingredients, :4 or :8 method, :6 part heading, :9 notes, :5
    ''' submitter, :T filler). Each text is trimmed, [C] and [R] become &lt;C&gt; and &lt;R&gt;, and
    ''' backquotes become tildes before writing.
    ''' </summary>
    Public Sub OutputBook(ByVal bookname As String)
        Dim sw As System.IO.StreamWriter
        Dim sBook As String

        If bookname = "" Then
            MsgBox("Sorry, Could NOT find the book.")
            Exit Sub
        End If
        ' The argument only guards against an empty name; output always goes to deliver.bch,
        ' resolved against the current working directory.
        bookname = "deliver.bch"

        If System.IO.File.Exists(bookname) Then
            System.IO.File.Delete(bookname)
        End If


        Dim Fs As New System.IO.FileStream(bookname, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        ' Encoding.Default writes the text in the system's ANSI code page.
        sw = New System.IO.StreamWriter(Fs, System.Text.Encoding.Default)

        Try
            ' First control line; the coupon setting is copied into it whether or not the coupon
            ' block below is written.
            sBook = ":CTL1 N/C(N) FOLD(N) SORT(Y) RUN(2) FORMAT(1) COUPON(" & g_Coupon & ") TOC(Y) BKS()"
            sw.WriteLine(sBook)

            sBook = "Graph(0) art(1) fill() PRINT( DELIVER ) CONTRIB(Y) DIV()"
            sw.WriteLine(sBook)

            Dim objcmd As OleDbCommand
            Dim objconn As New OleDbConnection(strConn)
            Dim objreader As OleDbDataReader
            Dim strSQL As String

            ' Coupon block: one :CTL2 price line plus a :NAME line and up to three :ADDR lines,
            ' each written only when its column is not blank.
            If g_Coupon = "Y" Then
                strSQL = "SELECT Price,SH,Name,Address1,Address2,CS FROM OPPINQ WHERE id=" & g_bookid
                objcmd = New OleDbCommand(strSQL, objconn)
                objconn.Open()
                objreader = objcmd.ExecuteReader()

                If objreader.HasRows Then
                    While objreader.Read()
                        ' The price line is written when either price or shipping is present, and
                        ' a missing one leaves empty parentheses. Example: Price 12.95 and a NULL
                        ' SH give ":CTL2 BOOK PRICE($12.95) S&H()".
                        If Not objreader.IsDBNull(0) OrElse Not objreader.IsDBNull(1) Then
                            sBook = ":CTL2 BOOK PRICE(" & IIf(objreader.IsDBNull(0), "", "$" & objreader(0)) & ") S&H(" & IIf(objreader.IsDBNull(1), "", "$" & objreader(1)) & ")"
                            sw.WriteLine(sBook)
                        End If
                        If Not objreader.IsDBNull(2) Then
                            If CStr(objreader(2)).Trim <> "" Then
                                sBook = ":NAME  " & objreader(2)
                                sw.WriteLine(sBook)
                            End If
                        End If
                        If Not objreader.IsDBNull(3) Then
                            If CStr(objreader(3)).Trim <> "" Then
                                sBook = ":ADDR  " & objreader(3)
                                sw.WriteLine(sBook)
                            End If
                        End If
                        If Not objreader.IsDBNull(4) Then
                            If CStr(objreader(4)).Trim <> "" Then
                                sBook = ":ADDR  " & objreader(4)
                                sw.WriteLine(sBook)
                            End If
                        End If
                        If Not objreader.IsDBNull(5) Then
                            If CStr(objreader(5)).Trim <> "" Then
                                sBook = ":ADDR  " & objreader(5)
                                sw.WriteLine(sBook)
                            End If
                        End If
                    End While
                End If

                objreader.Close()
                objconn.Close()

                sw.WriteLine("")
            End If

            Dim k As Integer
            Dim tmp As String
            Dim KeyStr() As String

            Dim linetemp() As String
            Dim linetemp2() As String
            Dim linetemp3() As String
            Dim linetemp4() As String

            ' Each filler row becomes one string, <CE>title <NL>, then the filler text, then
            ' <SIG>author, which is wrapped at 68 columns if longer.
            If g_TextFiller = "Y" Then
                strSQL = "SELECT Title,Filler,Author FROM TextFiller WHERE BookID=" & g_bookid & " ORDER BY id"
                objcmd = New OleDbCommand(strSQL, objconn)
                objconn.Open()
                objreader = objcmd.ExecuteReader()
                If objreader.HasRows Then
                    While objreader.Read()
                        sBook = ""
                        If Not objreader.IsDBNull(0) Then
                            If CStr(objreader(0)).Trim <> "" Then
                                sBook = "<CE>" & CStr(objreader(0)).Replace("`", "~") & " <NL>"
                            End If
                        End If
                        If Not objreader.IsDBNull(1) Then
                            If CStr(objreader(1)).Trim <> "" Then
                                ' Line breaks inside the filler become <NL> tags, so the later
                                ' Split on vbCr breaks only where WordWrap inserted breaks.
                                sBook = sBook & CStr(objreader(1)).Replace("`", "~").Replace(vbCrLf, "<NL>")
                            End If
                        End If
                        If Not objreader.IsDBNull(2) Then
                            If CStr(objreader(2)).Trim <> "" Then
                                sBook = sBook & "<SIG>" & CStr(objreader(2)).Replace("`", "~")
                            End If
                        End If

                        If sBook <> "" Then
                            ' Lines over 68 characters are wrapped; the first piece gets the tag
                            ' and the others get four spaces, the same width as the tag prefix.
                            If sBook.Length > 68 Then
                                tmp = WordWrap(sBook, 68)
                                KeyStr = tmp.Split(vbCr)
                                For k = 0 To KeyStr.GetUpperBound(0)
                                    If k = 0 Then
                                        sBook = ":T  " & KeyStr(k).Trim
                                        sw.WriteLine(sBook)
                                    Else
                                        sBook = "    " & KeyStr(k).Trim
                                        sw.WriteLine(sBook)
                                    End If
                                Next k
                            Else
                                sw.WriteLine(":T  " & sBook)
                            End If
                        End If
                    End While
                End If
                objreader.Close()
                objconn.Close()

                sw.WriteLine("")
            End If

            ' The same objconn is reused for a third query; it works because the earlier blocks
            ' closed their reader and connection before this Open.
            strSQL = "SELECT id,CategoryID,Category FROM CusCategory WHERE BookID=" & g_bookid & " ORDER BY CategoryID"
            objcmd = New OleDbCommand(strSQL, objconn)
            objconn.Open()
            objreader = objcmd.ExecuteReader()
            If objreader.HasRows Then
                While objreader.Read()
                    ' Centres the upper-cased category in a 68-column field: the padded width is
                    ' half the free space plus the text length. Example: "SOUPS" gives Int(63/2 +
                    ' 5) = 36, so 31 leading spaces; each Replace keeps the length, so the
                    ' centring holds.
                    sBook = ":1  " & objreader.GetString(2).ToUpper.PadLeft(Int((70 - 2 - objreader.GetString(2).Length) / 2 + objreader.GetString(2).Length)).Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~")
                    sw.WriteLine(sBook)
                    ' A second connection is needed because objreader is still open on objconn
                    ' while the recipes of this category are read.
                    Dim conn As New OleDbConnection(strConn)
                    strSQL = "SELECT id,Title,Subtitle,Ingredients,Method,Submitter,RecipeNotes,Symbol,MultiPart FROM CusRecipes WHERE Category=" & objreader(0) & " ORDER BY Sequency"
                    Dim comm As New OleDbCommand(strSQL, conn)
                    Dim reader As OleDbDataReader
                    Dim line As String
                    Dim i As Integer

                    Dim newline() As String
                    Dim linetmp() As String
                    Dim newlinetemp() As String
                    Dim linetmptemp() As String
                    Dim j As Integer

                    conn.Open()
                    reader = comm.ExecuteReader()
                    While reader.Read
                        ' Recipe title centred like the category heading, followed by the symbol
                        ' in angle brackets when Symbol is neither NULL nor empty.
                        sBook = ":2  " & reader.GetString(1).ToUpper.PadLeft(Int((70 - 2 - reader.GetString(1).Length) / 2 + reader.GetString(1).Length)).Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~") & IIf(reader.IsDBNull(7) OrElse reader(7) = "", "", " <" & reader(7) & ">")
                        sw.WriteLine(sBook)
                        If Not reader.IsDBNull(2) Then     'Subtitle
                            If reader(2) <> "" Then
                                ' Parentheses around the stored subtitle are trimmed off and one
                                ' pair is added back, so text already in parentheses is not
                                ' doubled.
                                line = "(" & reader.GetString(2).Trim("", "(", ")").Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~") & ")"
                                sBook = ":7  " & line.PadLeft(Int((70 - 2 - line.Length) / 2 + line.Length))
                                sw.WriteLine(sBook)
                            End If
                        End If

                        ' A NULL MultiPart or any value other than "Y" means a single-part recipe
                        ' whose ingredients and method come from its own row; "Y" takes the pieces
                        ' from CusRecipeTemp instead.
                        If reader.IsDBNull(8) OrElse reader(8) <> "Y" Then
                            If Not reader.IsDBNull(3) Then    'Ingredients
                                If reader(3) <> "" Then
                                    ' Each stored line becomes a separate :3 line; pieces after
                                    ' the first start with a line feed, which the later Trim
                                    ' removes.
                                    newline = reader.GetString(3).TrimEnd.Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~").Split(vbCr)
                                    For i = 0 To newline.GetUpperBound(0)
                                        If newline(i) <> "" Then
                                            If newline(i).Length > 68 Then
                                                linetmp = WordWrap(newline(i), 68).Split(vbCr)
                                                For j = 0 To linetmp.GetUpperBound(0)
                                                    If j = 0 Then
                                                        sBook = ":3  " & linetmp(j).Trim
                                                        sw.WriteLine(sBook)
                                                    Else
                                                        sBook = "    " & linetmp(j).Trim
                                                        sw.WriteLine(sBook)
                                                    End If
                                                Next j
                                            Else
                                                sBook = ":3  " & newline(i).Trim
                                                sw.WriteLine(sBook)
                                            End If
                                        End If
                                    Next i
                                End If
                            End If

                            If Not reader.IsDBNull(4) Then    'Method
                                If reader(4) <> "" Then
                                    linetemp = reader.GetString(4).TrimEnd.Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~").Split(vbCr)
                                    For i = 0 To linetemp.GetUpperBound(0)
                                        If linetemp(i).Trim <> "" Then
                                            If linetemp(i).Trim.Length > 68 Then
                                                linetemp2 = WordWrap(linetemp(i).Trim, 68).Split(vbCr)
                                                For j = 0 To linetemp2.GetUpperBound(0)
                                                    If j = 0 Then
                                                        ' A method line starting with Chr(93) is tagged :8
                                                        ' with that character removed; only the first piece
                                                        ' of a wrapped line is tested, and later pieces are
                                                        ' always indented continuations.
                                                        If linetemp2(j).Trim.StartsWith(Chr(93)) Then
                                                            sBook = ":8  " & linetemp2(j).Trim.TrimStart(Chr(93))
                                                        Else
                                                            sBook = ":4  " & linetemp2(j).Trim
                                                        End If
                                                        sw.WriteLine(sBook)
                                                    Else
                                                        sBook = "    " & linetemp2(j).Trim
                                                        sw.WriteLine(sBook)
                                                    End If
                                                Next j
                                            Else
                                                If linetemp(i).Trim.StartsWith(Chr(93)) Then
                                                    sBook = ":8  " & linetemp(i).Trim.TrimStart(Chr(93))
                                                Else
                                                    sBook = ":4  " & linetemp(i).Trim
                                                End If
                                                sw.WriteLine(sBook)
                                            End If
                                        End If
                                    Next i
                                End If
                            End If
                        Else    'one recipe in many pieces
                            Dim temp As OleDbConnection
                            Dim tempcmd As OleDbCommand
                            Dim tempreader As OleDbDataReader

                            temp = New OleDbConnection(strConn)
                            ' No ORDER BY, so the parts come in whatever order the database
                            ' returns them.
                            strSQL = "SELECT Subheading,Ingredients,Method FROM CusRecipeTemp WHERE RecipeID=" & reader.GetInt32(0)
                            tempcmd = New OleDbCommand(strSQL, temp)
                            temp.Open()
                            tempreader = tempcmd.ExecuteReader()
                            If tempreader.HasRows Then
                                While tempreader.Read()
                                    If Not tempreader.IsDBNull(0) Then
                                        If tempreader(0) <> "" Then
                                            ' The part subheading is written as a single :6 line
                                            ' and is never wrapped.
                                            sw.WriteLine(":6  " & tempreader.GetString(0).Trim.Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~"))
                                        End If
                                    End If
                                    If Not tempreader.IsDBNull(1) Then
                                        If tempreader(1) <> "" Then
                                            linetemp3 = tempreader.GetString(1).TrimEnd.Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~").Split(vbCr)
                                            For i = 0 To linetemp3.GetUpperBound(0)
                                                If linetemp3(i) <> "" Then
                                                    If linetemp3(i).Length > 68 Then
                                                        newlinetemp = WordWrap(linetemp3(i), 68).Split(vbCr)
                                                        For j = 0 To newlinetemp.GetUpperBound(0)
                                                            If j = 0 Then
                                                                sBook = ":3  " & newlinetemp(j).Trim
                                                                sw.WriteLine(sBook)
                                                            Else
                                                                sBook = "    " & newlinetemp(j).Trim
                                                                sw.WriteLine(sBook)
                                                            End If
                                                        Next j
                                                    Else
                                                        sBook = ":3  " & linetemp3(i).Trim
                                                        sw.WriteLine(sBook)
                                                    End If
                                                End If
                                            Next i
                                        End If
                                    End If
                                    If Not tempreader.IsDBNull(2) Then
                                        If tempreader(2) <> "" Then
                                            ' Unlike the single-part method, method lines of a
                                            ' part are always tagged :4, with no Chr(93) check.
                                            linetemp4 = tempreader.GetString(2).TrimEnd.Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~").Split(vbCr)
                                            For i = 0 To linetemp4.GetUpperBound(0)
                                                If linetemp4(i).Trim <> "" Then
                                                    If linetemp4(i).Trim.Length > 68 Then
                                                        linetmptemp = WordWrap(linetemp4(i).Trim, 68).Split(vbCr)
                                                        For j = 0 To linetmptemp.GetUpperBound(0)
                                                            If j = 0 Then
                                                                sBook = ":4  " & linetmptemp(j).Trim
                                                                sw.WriteLine(sBook)
                                                            Else
                                                                sBook = "    " & linetmptemp(j).Trim
                                                                sw.WriteLine(sBook)
                                                            End If
                                                        Next j
                                                    Else
                                                        sBook = ":4  " & linetemp4(i).Trim
                                                        sw.WriteLine(sBook)
                                                    End If
                                                End If
                                            Next i
                                        End If
                                    End If
                                End While
                            End If
                            tempreader.Close()
                            temp.Close()
                        End If

                        ' Notes are set off from the recipe body by a blank line and tagged :9,
                        ' wrapped the same way.
                        If Not reader.IsDBNull(6) Then    'Recipe Notes
                            If reader(6) <> "" Then
                                sw.WriteLine("")
                                Dim notes As String() = reader.GetString(6).TrimEnd().Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~").Split(vbCr)
                                For i = 0 To notes.GetUpperBound(0)
                                    If notes(i) <> "" Then
                                        If notes(i).Length > 68 Then
                                            newlinetemp = WordWrap(notes(i), 68).Split(vbCr)
                                            For j = 0 To newlinetemp.GetUpperBound(0)
                                                If j = 0 Then
                                                    sBook = ":9  " & newlinetemp(j).Trim
                                                Else
                                                    sBook = "    " & newlinetemp(j).Trim
                                                End If
                                                sw.WriteLine(sBook)
                                            Next j
                                        Else
                                            sw.WriteLine(":9  " & notes(i).Trim)
                                        End If
                                    End If
                                Next i
                            End If
                        End If

                        If Not reader.IsDBNull(5) Then    'Submitter
                            If reader(5) <> "" Then
                                Dim submitter As String() = reader.GetString(5).TrimEnd().Replace("[C]", "<C>").Replace("[R]", "<R>").Replace("`", "~").Split(vbCr)
                                For i = 0 To submitter.GetUpperBound(0)
                                    If submitter(i) <> "" Then
                                        ' Each submitter line is right-aligned in 68 columns and
                                        ' is never wrapped, so a longer line overruns that width.
                                        sBook = ":5  " & submitter(i).Trim.PadLeft(70 - 2)
                                        sw.WriteLine(sBook)
                                    End If
                                Next i
                            End If
                        End If
                        ' A blank line ends each recipe, and a second blank line after the loop
                        ' ends the category.
                        sw.WriteLine("")
                    End While
                    reader.Close()
                    conn.Close()
                    sw.WriteLine("")
                End While
                ' When categories exist, the file is finished here and the routine leaves without
                ' reaching the closing code below.
                objreader.Close()
                objconn.Close()
                sw.WriteLine("")
                sw.Close()
                Exit Sub
            End If

            ' Reached only when the book has no categories; the file then holds just the header
            ' and any coupon and filler sections.
            objreader.Close()
            objconn.Close()
            sw.Close()
        Catch
            ' Any error is reported and the writer is closed, so whatever was written before the
            ' failure stays in deliver.bch.
            errHandle()
            sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Calls sscevbnet.SSCEVB_SetKey and returns True without checking any result of that call.
    ''' </summary>
    Public Function getLicenseKey() As Boolean
        getLicenseKey = True
        sscevbnet.SSCEVB_SetKey(0) ' spelling checker license key goes here
    End Function

    ''' <summary>
    ''' For every multi-part recipe in the current book's categories, loads its parts in id order
    ''' and lets RemoveDul delete the repeated ones. Three connections are open at once because each
    ''' level reads while an outer reader is still open.
    ''' </summary>
    Public Sub ClearDuplicatePart()
        Dim objcmd As OleDbCommand
        Dim objconn As OleDbConnection
        Dim strSQL As String
        Dim objreader As OleDbDataReader

        objconn = New OleDbConnection(strConn)
        strSQL = "SELECT id FROM CusCategory WHERE BookID=" & g_bookid & " ORDER BY CategoryID"
        objcmd = New OleDbCommand(strSQL, objconn)
        objconn.Open()
        objreader = objcmd.ExecuteReader()

        If objreader.HasRows Then
            While objreader.Read()

                strSQL = "SELECT id,MultiPart FROM CusRecipes WHERE Category=" & objreader(0)
                Dim conn As New OleDbConnection(strConn)
                Dim comm As New OleDbCommand(strSQL, conn)
                Dim reader As OleDbDataReader
                conn.Open()
                reader = comm.ExecuteReader()

                If reader.HasRows Then
                    While reader.Read()
                        If Not reader.IsDBNull(1) Then
                            ' Only recipes whose MultiPart is exactly "Y" have parts to check;
                            ' NULL and other values are skipped.
                            If reader(1) = "Y" Then
                                strSQL = "SELECT id,Subheading,Ingredients FROM CusRecipeTemp WHERE RecipeID=" & reader(0) & " ORDER BY id"
                                Dim temp As New OleDbConnection(strConn)
                                Dim tempcmd As New OleDbCommand(strSQL, temp)
                                Dim tempreader As OleDbDataReader
                                temp.Open()
                                tempreader = tempcmd.ExecuteReader()

                                If tempreader.HasRows Then
                                    Dim i As Integer = 0
                                    Dim id() As Integer
                                    Dim subheading() As String
                                    Dim ingredients() As String

                                    While tempreader.Read()
                                        ' The three arrays grow together by one slot per row, so
                                        ' index i refers to the same part in each.
                                        ReDim Preserve id(i)
                                        ReDim Preserve subheading(i)
                                        ReDim Preserve ingredients(i)

                                        id(i) = tempreader(0)
                                        ' ToString turns a NULL column into an empty string, so
                                        ' NULL and empty subheadings or ingredients compare as
                                        ' equal.
                                        subheading(i) = tempreader(1).ToString()
                                        ingredients(i) = tempreader(2).ToString()

                                        i = i + 1
                                    End While
                                    RemoveDul(id, subheading, ingredients)
                                End If
                                tempreader.Close()
                                temp.Close()
                            End If
                        End If
                    End While
                End If
                reader.Close()
                conn.Close()
            End While
        End If

        objreader.Close()
        objconn.Close()
    End Sub

    ''' <summary>
    ''' Deletes from CusRecipeTemp each part that repeats an earlier one in the arrays, keeping the
    ''' earliest copy. Each later part is compared with every earlier one: a non-blank subheading
    ''' seen before is enough to delete it, while a blank subheading also needs identical
    ''' ingredients.
    ''' </summary>
    Private Sub RemoveDul(ByVal id() As Integer, ByVal subheading() As String, ByVal ingredients() As String)
        Dim i As Integer
        Dim j As Integer

        ' Walks from the last part down to the second, comparing each only with parts of lower
        ' index, so the first occurrence is never deleted.
        For i = id.GetUpperBound(0) To 1 Step -1
            For j = 0 To i - 1
                If subheading(j) = subheading(i) Then    'find the subheading are the same
                    ' Subheadings that are empty or only spaces count as blank, so such parts are
                    ' removed only when their ingredients also match exactly. Example: two unnamed
                    ' parts with the same ingredients lose the later one.
                    If subheading(j).Trim() = "" Then    'Subheading is empty
                        If ingredients(j) = ingredients(i) Then    'ingredients are the same.
                            Dim test As New OleDbConnection(strConn)
                            Dim strSql As String
                            Dim command As OleDbCommand

                            strSql = "DELETE FROM CusRecipeTemp WHERE id=" & id(i)
                            command = New OleDbCommand(strSql, test)
                            test.Open()
                            command.ExecuteNonQuery()
                            test.Close()
                        End If
                    Else
                        ' A named subheading repeated later is deleted even if its ingredients
                        ' differ. Example: parts 10 "Sauce", 11 "Crust" and 12 "Sauce" lose part
                        ' 12.
                        Dim test As New OleDbConnection(strConn)
                        Dim strSql As String
                        Dim command As OleDbCommand

                        strSql = "DELETE FROM CusRecipeTemp WHERE id=" & id(i)
                        command = New OleDbCommand(strSql, test)
                        test.Open()
                        command.ExecuteNonQuery()
                        test.Close()
                    End If
                End If
            Next j
        Next i
    End Sub
End Module

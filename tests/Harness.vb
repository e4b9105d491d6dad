Imports System.Reflection
Imports Mono.Data.Sqlite

''' <summary>
''' Runs the public subs of every module named *Tests on the UI thread, each with a new database
''' and working folder, and answers the windows a test expects, in order, as a user would.
''' Prints "N passed, N failed" and exits non-zero on a failure. An argument runs only the tests
''' whose names hold it.
''' </summary>
Public Module Harness
    Private passed, failed As Integer
    Private ReadOnly pending As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New List(Of Form)
    Private unexpected As String
    Private deadline As DateTime
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents ticker As New Timer()
    Public ReadOnly PdfFolder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    Public Sub Main(ByVal args() As String)
        ticker.Interval = 50
        ticker.Start()
        Dim modules As New List(Of Type)(GetType(Harness).Assembly.GetTypes())
        ' Exit ends the program's message loops, so its tests run last.
        modules.Sort(Function(a, b) If(a.Name = "ExitTests", 1, 0) - If(b.Name = "ExitTests", 1, 0))
        For Each t As Type In modules
            If Not t.Name.EndsWith("Tests") Then Continue For
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                If m.ReturnType Is GetType(Void) AndAlso m.GetParameters().Length = 0 AndAlso (args.Length = 0 OrElse m.Name.Contains(args(0))) Then Run(m)
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Environment.Exit(If(failed = 0, 0, 1))
    End Sub

    Private Sub Run(ByVal m As MethodInfo)
        Fresh()
        Try
            m.Invoke(Nothing, Nothing)
            If unexpected IsNot Nothing Then Throw New Exception("unexpected window: " & unexpected)
            If pending.Count > 0 Then Throw New Exception(pending.Count & " expected window(s) did not open")
            passed += 1
            Console.WriteLine("PASS " & m.Name)
        Catch ex As Exception
            If TypeOf ex Is TargetInvocationException Then ex = ex.InnerException
            failed += 1
            Console.WriteLine("FAIL " & m.Name & ": " & ex.Message & If(unexpected Is Nothing, "", " [" & unexpected & "]"))
            Console.WriteLine(ex.StackTrace)
        End Try
        For Each f As Form In OpenForms()
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A new working folder (with C:/Temp), a new database from the schema, no book open.
    ''' </summary>
    Private Sub Fresh()
        pending.Clear()
        seen.Clear()
        Messages.Clear()
        unexpected = Nothing
        deadline = DateTime.Now.AddSeconds(90)
        ' A folder of its own for each test, since "C:" is not a name MONO_IOMAP lets one delete.
        Dim work As String = Path.Combine(Path.GetTempPath(), "shortcut-tests", CStr(Process.GetCurrentProcess().Id), CStr(passed + failed))
        Directory.CreateDirectory(Path.Combine(work, "C:/Temp"))
        Environment.CurrentDirectory = work
        For Each f As String In Directory.GetFiles(Application.StartupPath, "shortcut.mdb*")
            File.Delete(f)
        Next
        CreateDatabase(Path.Combine(Application.StartupPath, "shortcut.mdb"))
        If Directory.Exists(PdfFolder) Then Directory.Delete(PdfFolder, True)
        g_bookid = 0
        category = ""
        recipeNotes = ""
        g_TextFiller = ""
        g_Coupon = ""
        cmdParam = ""
    End Sub

    ''' <summary>
    ''' Makes a database from the schema, as the build does.
    ''' </summary>
    Public Sub CreateDatabase(ByVal fileName As String)
        Dim schema As String = Path.Combine(Application.StartupPath, "schema.sql")
        Dim p As Process = Process.Start(New ProcessStartInfo("sqlite3", """" & fileName & """ "".read '" & schema & "'""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        p.StandardOutput.ReadToEnd()
        p.WaitForExit()
    End Sub

    Private Function Command(ByVal cn As SqliteConnection, ByVal sql As String, ByVal values() As Object) As SqliteCommand
        Dim cmd As New SqliteCommand(sql, cn)
        For Each v As Object In values
            Dim p As New SqliteParameter()
            p.Value = v
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    Private Function Connect(ByVal fileName As String) As SqliteConnection
        Dim cn As New SqliteConnection("Data Source=" & If(fileName, Path.Combine(Application.StartupPath, "shortcut.mdb")) & ";Journal Mode=Wal")
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' Runs SQL on the program's database (or another file), the values filling the ? marks.
    ''' Returns the id of the last row inserted.
    ''' </summary>
    Public Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Return ExecOn(Nothing, sql, values)
    End Function

    Public Function ExecOn(ByVal fileName As String, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        ' Each command is disposed before its connection: Mono.Data.Sqlite crashes on a statement
        ' that outlives its connection.
        Using cn As SqliteConnection = Connect(fileName)
            Using cmd As SqliteCommand = Command(cn, sql, values)
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New SqliteCommand("SELECT last_insert_rowid()", cn)
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The first column of each row, as text joined by "|".
    ''' </summary>
    Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As String
        Dim found As New List(Of String)
        Using cn As SqliteConnection = Connect(Nothing)
            Using cmd As SqliteCommand = Command(cn, sql, values)
                Using dr As SqliteDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        found.Add(Convert.ToString(dr.GetValue(0)))
                    End While
                End Using
            End Using
        End Using
        Return String.Join("|", found.ToArray())
    End Function

    Public Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception(what)
    End Sub

    Public Sub Same(ByVal expected As Object, ByVal actual As Object, ByVal what As String)
        If Not Object.Equals(Convert.ToString(expected), Convert.ToString(actual)) Then
            Throw New Exception(what & ": expected <" & Convert.ToString(expected) & "> but was <" & Convert.ToString(actual) & ">")
        End If
    End Sub

    ''' <summary>
    ''' Each line appears in the text, and after the one before it.
    ''' </summary>
    Public Sub InOrder(ByVal text As String, ByVal lines() As String)
        Dim at As Integer = 0
        For Each line As String In lines
            Check(text.IndexOf(line, at) >= 0, line & " in its place: " & text)
            at = text.IndexOf(line, at)
        Next
    End Sub

    Public Function OpenForms() As List(Of Form)
        Dim forms As New List(Of Form)
        For Each f As Form In Application.OpenForms
            forms.Add(f)
        Next
        Return forms
    End Function

    ''' <summary>
    ''' Starts the program's main window, as Sub Main does, and returns it.
    ''' </summary>
    Public Function StartProgram() As frmMain
        Dim main As New frmMain()
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>
    ''' The screen of that type the main window shows now.
    ''' </summary>
    Public Function Shown(Of T As Form)() As T
        Application.DoEvents()
        For Each f As Form In OpenForms()
            If TypeOf f Is T AndAlso f.Visible AndAlso Not f.IsDisposed Then Return CType(f, T)
        Next
        Throw New Exception("no " & GetType(T).Name & " on the screen")
    End Function

    Public Function Find(ByVal owner As Control, ByVal text As String) As Button
        For Each c As Control In owner.Controls
            If TypeOf c Is Button AndAlso c.Visible AndAlso System.Text.RegularExpressions.Regex.Replace(c.Text.Replace("&", ""), "\s+", " ").Trim() = text Then Return CType(c, Button)
            Dim inner As Button = Find(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Clicks the button with that text (without its access key), which must be there and usable.
    ''' </summary>
    Public Sub Click(ByVal owner As Control, ByVal text As String)
        Dim b As Button = Find(owner, text)
        Check(b IsNot Nothing, "no button " & text & " on the screen")
        Click(b)
    End Sub

    Public Sub Click(ByVal b As Control)
        Check(b.Visible AndAlso b.Enabled, b.Text & " is not usable")
        Happen(b, "Click")
    End Sub

    ''' <summary>
    ''' Presses a key in a control, as the keyboard does: KeyDown then KeyUp, the form first where it
    ''' previews keys.
    ''' </summary>
    Public Sub Press(ByVal target As Control, ByVal key As Keys)
        For Each phase As String In New String() {"OnKeyDown", "OnKeyUp"}
            Dim method As MethodInfo = GetType(Control).GetMethod(phase, BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim form As Form = target.FindForm()
            If form IsNot Nothing AndAlso form.KeyPreview AndAlso form IsNot target Then method.Invoke(form, New Object() {New KeyEventArgs(key)})
            method.Invoke(target, New Object() {New KeyEventArgs(key)})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Types text into a box, then presses Enter there.
    ''' </summary>
    Public Sub Enter(ByVal box As TextBox, ByVal text As String)
        box.Text = text
        Press(box, Keys.Enter)
    End Sub

    ''' <summary>
    ''' Types text into an empty box key by key, as the keyboard does, so the box's own limits hold.
    ''' </summary>
    Public Sub Type(ByVal box As TextBox, ByVal text As String)
        box.Text = ""
        For Each c As Char In text
            Dim m As Message = Message.Create(box.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)
            GetType(TextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {m})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Raises a control's event the way Windows does, by its On method: "DoubleClick", "Leave"...
    ''' </summary>
    Public Sub Happen(ByVal target As Control, ByVal eventName As String)
        GetType(Control).GetMethod("On" & eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Calls a handler of a form that no usable control reaches, as its event would.
    ''' </summary>
    Public Sub Raise(ByVal target As Object, ByVal handler As String)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {target, EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' What to do with each of the next windows that open as dialogs, in order.
    ''' </summary>
    Public Sub Dialogs(ByVal ParamArray handlers() As Action(Of Form))
        For Each h As Action(Of Form) In handlers
            pending.Enqueue(h)
        Next
    End Sub

    ''' <summary>
    ''' Answers a dialog by clicking one of its buttons.
    ''' </summary>
    Public Function Answer(ByVal button As String) As Action(Of Form)
        Return Sub(f) Click(f, button)
    End Function

    Private Function MessageText(ByVal f As Form) As String
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If field Is Nothing Then Return Nothing
        Return CStr(field.GetValue(f))
    End Function

    Private Sub ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        For Each f As Form In OpenForms()
            ' A test that waits on a window for too long fails, and the window is closed.
            If f.Modal AndAlso DateTime.Now > deadline Then
                unexpected = "timed out on " & f.Text
                f.DialogResult = DialogResult.Cancel
            End If
            If Not f.Modal OrElse Not f.Visible OrElse Not f.Enabled OrElse seen.Contains(f) Then Continue For
            seen.Add(f)
            Dim text As String = MessageText(f)
            If text IsNot Nothing Then Messages.Add(text)
            Dim handler As Action(Of Form)
            If pending.Count = 0 Then
                unexpected = f.Text & " " & text
                handler = Sub(w) w.DialogResult = DialogResult.Cancel
            Else
                handler = pending.Dequeue()
            End If
            ' Run from the dialog's own message loop, so that a window the handler opens is answered too.
            f.BeginInvoke(New Action(Sub()
                                         Try
                                             handler(f)
                                         Catch ex As Exception
                                             unexpected = f.Text & ": " & ex.ToString()
                                             f.DialogResult = DialogResult.Cancel
                                         End Try
                                     End Sub))
        Next
    End Sub

    ''' <summary>
    ''' The text of the pages the PDF printer stand-in has printed since the test began.
    ''' </summary>
    Public Function PrintedText() As String
        Dim printed As String() = {}
        For i As Integer = 1 To 120
            If Directory.Exists(PdfFolder) Then printed = Directory.GetFiles(PdfFolder, "*.pdf")
            If printed.Length > 0 Then Exit For
            Threading.Thread.Sleep(250)
        Next
        Check(printed.Length > 0, "nothing was printed")
        Threading.Thread.Sleep(1000)
        Dim text As String = ""
        For Each pdf As String In printed
            Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            text &= p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        Next
        Return text
    End Function
End Module

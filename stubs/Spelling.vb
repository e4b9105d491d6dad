' Stand-in for the commercial spelling engine the program was written for (its SSCE_ set-up calls,
' sscevbnet and SpellingDialogForm), which is not to be had here. It takes the engine's settings as
' given and accepts no licence key; the checking itself is handed to WeCantSpell.Hunspell with
' Debian's en_US dictionary, and the user dictionary is the engine's first user lexicon file.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions
Imports WeCantSpell.Hunspell

Public Module SSCE
    Friend IniFile As String = ""
    Friend MainLexPath As String = ""
    Friend UserLexPath As String = ""
    Friend MainLexFiles As String = ""
    Friend UserLexFiles As String = ""
    Private dictionary As WordList
    Private userWords As HashSet(Of String)

    ''' <summary>
    ''' No key is accepted: the engine stays unregistered, and checks all the same.
    ''' </summary>
    Public Function SSCE_SetKey(ByVal key As Integer) As Integer
        Return -1
    End Function

    Public Sub SSCE_SetIniFile(ByVal file As String)
        IniFile = file
    End Sub

    Public Sub SSCE_SetMainLexPath(ByVal path As String)
        MainLexPath = path
    End Sub

    Public Sub SSCE_SetUserLexPath(ByVal path As String)
        UserLexPath = path
        userWords = Nothing
    End Sub

    Public Sub SSCE_SetMainLexFiles(ByVal files As String)
        MainLexFiles = files
    End Sub

    Public Sub SSCE_SetUserLexFiles(ByVal files As String)
        UserLexFiles = files
        userWords = Nothing
    End Sub

    ''' <summary>
    ''' The user dictionary: the first user lexicon file, in the user lexicon path, a word a line.
    ''' </summary>
    Private Function UserDictionary() As String
        Return Path.Combine(UserLexPath, UserLexFiles.Split(","c)(0).Trim())
    End Function

    Private Function UserList() As HashSet(Of String)
        If userWords Is Nothing Then
            userWords = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            If File.Exists(UserDictionary()) Then userWords.UnionWith(File.ReadAllLines(UserDictionary()))
        End If
        Return userWords
    End Function

    ''' <summary>
    ''' The main dictionary: Debian's en_US Hunspell dictionary, read once.
    ''' </summary>
    Private Function MainList() As WordList
        If dictionary Is Nothing Then dictionary = WordList.CreateFromFiles("/usr/share/hunspell/en_US.dic")
        Return dictionary
    End Function

    Friend Function IsKnown(ByVal word As String) As Boolean
        Return UserList().Contains(word) OrElse MainList().Check(word)
    End Function

    Friend Function Suggestions(ByVal word As String) As String()
        Return New List(Of String)(MainList().Suggest(word)).ToArray()
    End Function

    Friend Sub AddWord(ByVal word As String)
        UserList().Add(word)
        File.AppendAllText(UserDictionary(), word & Environment.NewLine)
    End Sub
End Module

Public Class sscevbnet
    Public Shared Function SSCEVB_SetKey(ByVal key As Integer) As Integer
        Return SSCE_SetKey(key)
    End Function
End Class

''' <summary>
''' Start finds the first unknown word of a box and selects it; the dialog then offers Change,
''' Ignore, Add and Cancel for each unknown word in turn, and closes after the last.
''' </summary>
Public Class SpellingDialogForm
    Inherits Form

    Private box As TextBox
    Private wordStart, wordLength As Integer
    Private ReadOnly lblWord As New Label()
    Private ReadOnly txtChange As New TextBox()
    Private ReadOnly lstSuggest As New ListBox()
    Private ReadOnly btnChange As New Button()
    Private ReadOnly btnIgnore As New Button()
    Private ReadOnly btnAdd As New Button()
    Private ReadOnly btnCancel As New Button()

    Public Sub New()
        Text = "Spell Checking"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(360, 200)
        lblWord.SetBounds(8, 8, 240, 20)
        txtChange.SetBounds(8, 32, 240, 20)
        lstSuggest.SetBounds(8, 60, 240, 130)
        btnChange.SetBounds(260, 30, 90, 26)
        btnIgnore.SetBounds(260, 62, 90, 26)
        btnAdd.SetBounds(260, 94, 90, 26)
        btnCancel.SetBounds(260, 164, 90, 26)
        btnChange.Text = "C&hange"
        btnIgnore.Text = "&Ignore"
        btnAdd.Text = "&Add"
        btnCancel.Text = "Cancel"
        CancelButton = btnCancel
        btnCancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lblWord, txtChange, lstSuggest, btnChange, btnIgnore, btnAdd, btnCancel})
        AddHandler lstSuggest.SelectedIndexChanged, Sub() txtChange.Text = CStr(lstSuggest.SelectedItem)
        AddHandler btnChange.Click, AddressOf Change_Click
        AddHandler btnIgnore.Click, Sub() FindNext(wordStart + wordLength)
        AddHandler btnAdd.Click, Sub()
                                     AddWord(box.Text.Substring(wordStart, wordLength))
                                     FindNext(wordStart + wordLength)
                                 End Sub
    End Sub

    ''' <summary>
    ''' Selects the first unknown word of the box; False when there is none.
    ''' </summary>
    Public Function Start(ByVal textBox As TextBox) As Boolean
        box = textBox
        Return Find(0)
    End Function

    Private Function Find(ByVal from As Integer) As Boolean
        Dim word As Match = Regex.Match(box.Text.Substring(Math.Min(from, box.Text.Length)), "[A-Za-z]+('[A-Za-z]+)?")
        While word.Success
            If Not IsKnown(word.Value) Then
                wordStart = from + word.Index
                wordLength = word.Length
                box.Select(wordStart, wordLength)
                lblWord.Text = "Not in dictionary: " & word.Value
                lstSuggest.Items.Clear()
                lstSuggest.Items.AddRange(Suggestions(word.Value))
                txtChange.Text = If(lstSuggest.Items.Count > 0, CStr(lstSuggest.Items(0)), word.Value)
                Return True
            End If
            word = word.NextMatch()
        End While
        Return False
    End Function

    Private Sub FindNext(ByVal from As Integer)
        If Not Find(from) Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Change_Click(ByVal sender As Object, ByVal e As EventArgs)
        box.Text = box.Text.Substring(0, wordStart) & txtChange.Text & box.Text.Substring(wordStart + wordLength)
        FindNext(wordStart + txtChange.Text.Length)
    End Sub
End Class

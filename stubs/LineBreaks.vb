' Stand-in for the line breaks of Windows text boxes. Enter in a multi-line box breaks the line with
' CR LF there, which the program splits its fields on (Split(vbCr)); Mono's boxes break it with LF
' alone. This filter, which Sub Main registers, puts in CR LF as Windows does.
Friend Class LineBreakFilter
    Implements IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg <> WM_KEYDOWN OrElse m.WParam.ToInt32() <> Keys.Return OrElse Control.ModifierKeys <> Keys.None Then Return False
        Dim box As TextBox = TryCast(Control.FromHandle(m.HWnd), TextBox)
        If box Is Nothing OrElse Not box.Multiline OrElse box.ReadOnly Then Return False
        box.SelectedText = vbCrLf
        Return True
    End Function
End Class

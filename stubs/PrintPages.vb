' Stand-in for the page units of Windows' printing. There the Graphics a PrintPage handler gets
' counts in 1/100 inch (PageUnit Display); libgdiplus takes the same numbers, and the font sizes
' turned into them, as points (1/72 inch), so a page's last lines fall below the paper and long
' lines off its right edge. Each print handler calls this first: under Mono it scales the page by
' 72/100, which puts lines and glyphs where Windows puts them; on Windows it does nothing.
Friend Module PrintPages
    Public Sub FitPage(ByVal g As Graphics)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then g.ScaleTransform(0.72F, 0.72F)
    End Sub
End Module

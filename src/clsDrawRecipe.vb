' Renders a recipe as a single-page image. PrintPage draws onto a bitmap in point units: first a
' ruled title, then any submitter lines and the subtitle, then the tagged entries of strRecipeData
' in order, and saves the result as output.png beside the application. The drawing routines share
' currentY, each starting at it and leaving it below what it drew. Routines that reach pageBottom
' draw a notice and push currentY past it, which ends the main loop. Text is set in fonts loaded
' from embedded resources into a private collection whose unmanaged memory lives as long as this
' object.
Imports System.Drawing.Text
Public Class clsDrawRecipe
    ''' <summary>
    ''' Holds a short code that DrawTitle turns into the path of FCSYM&lt;code&gt;.bmp in the
    ''' startup folder; an empty string means no symbol.
    ''' </summary>
    Public strSymbol As String
    Public strRecipeTitle As String
    Public strSubtitle As String
    ''' <summary>
    ''' Each entry starts with a two-character tag that PrintPage dispatches on (":3" ingredients,
    ''' ":4" method, ":5" submitter, ":6" subheading, ":9" notes), and the lines within an entry are
    ''' separated by carriage returns.
    ''' </summary>
    Public strRecipeData() As String

    ''' <summary>
    ''' Layout values are in points because PrintPage sets the page unit to Point; pageHeight serves
    ''' only as the height limit when measuring text.
    ''' </summary>
    Private pageWidth As Integer = 400
    Private pageHeight As Integer = 612
    Private left As Integer = 36
    Private top As Integer = 21
    ''' <summary>
    ''' DrawMethod, DrawNotes and PrintPage check against this limit, and the continuation notice is
    ''' drawn below it, from 576 to 592.
    ''' </summary>
    Private pageBottom As Integer = 564
    Private lineWidth As Integer = 328
    ''' <summary>
    ''' Equals left plus lineWidth (36 + 328 = 364), so the rules in DrawTitle span exactly the text
    ''' width.
    ''' </summary>
    Private right As Integer = 364
    ''' <summary>
    ''' The shared vertical cursor: a routine starts drawing here and leaves it below what it drew.
    ''' </summary>
    Private currentY As Integer = 0
    Private symbolWidth As Integer = 28
    Private colWidth As Integer = 150
    ''' <summary>
    ''' Field initializers run in declaration order, so left is already 36 here and col2Left is 36 +
    ''' 150 + 28 = 214, leaving a 28-point gutter after the first ingredient column.
    ''' </summary>
    Private col2Left As Integer = left + colWidth + 28
    ''' <summary>
    ''' Extra space added before a subheading, before an ingredient block (and the submitter lines),
    ''' and before a method or notes block.
    ''' </summary>
    Private subLead As Integer = 6
    Private ingLead As Integer = 4
    Private methodLead As Integer = 8

    ''' <summary>
    ''' Characters stripped from both ends of each line: carriage return and space.
    ''' </summary>
    Private tChar() As Char = {vbCr, " "}

    ''' <summary>
    ''' Declares the GDI call that registers font bytes held in memory; pcFonts receives how many
    ''' fonts were installed.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("Gdi32.dll", EntryPoint:="AddFontMemResourceEx", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function AddFontMemResourceEx(ByVal pbFont As IntPtr, _
       ByVal cbFont As Int32, ByVal pdv As Int32, _
       ByRef pcFonts As Int32) As IntPtr
    End Function

    ''' <summary>
    ''' Builds a private collection from the named embedded resources, each looked up under the
    ''' ShortCut. prefix. Each font's bytes are copied into unmanaged memory, added to the
    ''' collection and also registered with GDI, and the pointer is kept in fontMemory so the block
    ''' can be freed when this object is finalized. A missing resource gives a null stream and the
    ''' call fails at its Length.
    ''' </summary>
    Private Function GetFont(ByVal FontResource() As String) As PrivateFontCollection
        Dim fCollection As New PrivateFontCollection()
        For i = 0 To FontResource.GetUpperBound(0)
            Dim stmFont As System.IO.Stream
            stmFont = System.Reflection.Assembly.GetExecutingAssembly(
                            ).GetManifestResourceStream("ShortCut." & FontResource(i))
            ' In Visual Basic the bound is the upper index, so this array holds one element more
            ' than the stream length.
            Dim fontdata(stmFont.Length) As Byte
            stmFont.Read(fontdata, 0, CInt(stmFont.Length))
            stmFont.Close()
            Dim nFont As System.IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(
                                        System.Runtime.InteropServices.Marshal.SizeOf(GetType(Byte)) * fontdata.Length)
            System.Runtime.InteropServices.Marshal.Copy(fontdata, 0, nFont, fontdata.Length)
            fCollection.AddMemoryFont(nFont, fontdata.Length)
            Dim nFontX As Integer = 1
            ' nFontX is passed by reference and overwritten with the count of fonts GDI installed;
            ' the returned handle is not kept.
            AddFontMemResourceEx(nFont, fontdata.Length, 0, nFontX)
            fontMemory.Add(nFont)
        Next
        Return fCollection
    End Function

    ''' <summary>
    ''' The collection draws from the memory its fonts were added from, so that memory is freed
    ''' only with this object.
    ''' </summary>
    Private fontMemory As New ArrayList

    ''' <summary>
    ''' Frees every unmanaged block recorded by GetFont; this runs only when the garbage collector
    ''' finalizes the object.
    ''' </summary>
    Protected Overrides Sub Finalize()
        For Each nFont As IntPtr In fontMemory
            System.Runtime.InteropServices.Marshal.FreeHGlobal(nFont)
        Next
        MyBase.Finalize()
    End Sub

    Dim fnt As PrivateFontCollection
    ''' <summary>
    ''' Resource names passed to GetFont; the drawing routines pick families by index 0 and 1 from
    ''' the resulting collection.
    ''' </summary>
    Dim fontSource() As String = {"AVGARDM.TTF", "AVGARDMI.TTF", "AVGARDN.TTF", "AVGARDNI.TTF"}

    ''' <summary>
    ''' Loads the fonts once per instance so every drawing routine can use fnt.
    ''' </summary>
    Public Sub New()
        fnt = GetFont(fontSource)
    End Sub

    ''' <summary>
    ''' Measures str wrapped to layout.Width, allowing up to pageHeight of height. With actual set
    ''' it returns the measured size; otherwise it returns the measured size only when it is taller
    ''' than layout, and layout itself when it is not. For a 328 by 14 layout, a measurement of 200
    ''' by 12 gives 328 by 14, and one of 328 by 28 gives 328 by 28. Every caller in this class
    ''' passes True.
    ''' </summary>
    Private Function GetLineSize(ByVal g As Graphics, ByVal str As String, _
            ByVal font As Font, ByVal layout As SizeF, ByVal format As StringFormat, _
            Optional ByVal actual As Boolean = False) As SizeF
        Dim size As SizeF = New SizeF

        size = g.MeasureString(str, font, _
            New SizeF(layout.Width, pageHeight), _
             format)

        If actual Then Return (size)
        If (size.Height > layout.Height) Then Return (size)

        Return (layout)
    End Function

    ''' <summary>
    ''' Draws a rule at top, the uppercased title beside an optional 14-point symbol, and a second
    ''' rule under it, leaving currentY on that second rule. The title is measured at lineWidth - 22
    ''' = 306 points wide and placed at left + 18, so a wrapped title grows downward and pushes the
    ''' lower rule and everything after it.
    ''' </summary>
    Private Sub DrawTitle(ByVal g As Graphics)
        Dim actual As SizeF
        Dim layout As RectangleF
        Dim font As New Font(fnt.Families(1), 14, FontStyle.Bold)
        Dim title As String
        Dim format As New StringFormat(StringFormatFlags.NoClip)
        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Near
        Dim height As Integer = 34

        ' Uppercasing before the replacements means lowercase <r> and <c> are also turned into the
        ' characters with codes 174 and 169 here, unlike in the other routines.
        title = strRecipeTitle.ToUpper.Replace("<R>", Chr(174)).Replace("<C>", Chr(169))
        If strSymbol <> "" Then
            ' strSymbol is overwritten with the full path: FCSYM, then the code, then .bmp, in the
            ' startup folder.
            strSymbol = System.IO.Path.Combine(Application.StartupPath, "FCSYM" & strSymbol & ".bmp")
        Else
            strSymbol = ""
        End If

        Dim rule As New Pen(Color.Black, 1.5)
        g.DrawLine(rule, New Point(left, top), New Point(right, top))
        currentY = top + 2

        actual = GetLineSize(g, title, font,
                            New SizeF(lineWidth - 22, height), format, True)

        ' A missing bitmap file is skipped without error; the title position is the same either
        ' way, so the 18-point gap is always reserved.
        If strSymbol <> "" AndAlso System.IO.File.Exists(strSymbol) Then

            Dim symbol As New Bitmap(strSymbol)
            g.DrawImage(symbol, left, currentY, 14, 14)
            symbol.Dispose()
            layout = New RectangleF(left + 18, top, actual.Width, actual.Height)
        Else
            layout = New RectangleF(left + 18, top, actual.Width, actual.Height)
        End If

        g.DrawString(title, font, Brushes.Black, layout, format)

        ' currentY is an Integer, so the measured Single height is rounded here; a one-line title
        ' measuring 20 puts the lower rule at 21 + 2 + 20 - 4 = 39.
        currentY = currentY + actual.Height
        currentY = currentY - 4
        g.DrawLine(rule, New Point(left, currentY), New Point(right, currentY))
        rule.Dispose()
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Draws strSubtitle centred across lineWidth at currentY and moves currentY below it.
    ''' </summary>
    Private Sub DrawSubTitle(ByVal g As Graphics)
        Dim actualSize As SizeF
        Dim font As New Font(fnt.Families(0), 12)
        Dim height As Integer
        Dim format As New StringFormat(StringFormatFlags.NoClip)

        Dim text As String

        height = 26
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center

        text = strSubtitle.Replace("<R>", Chr(174)).Replace("<C>", Chr(169))

        ' Leading and trailing parentheses are removed and one pair is put back, so "Serves 4" and
        ' "(Serves 4)" both draw as "(Serves 4)".
        text = "(" & text.TrimStart("(").TrimEnd(")") & ")"
        actualSize = GetLineSize(g, text, font, New SizeF(lineWidth, height), format, True)
        g.DrawString(text, font, Brushes.Black, New RectangleF(left, currentY, lineWidth, actualSize.Height), format)
        currentY = currentY + actualSize.Height
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one bold subheading indented 12 points after a subLead gap; ~ becomes the character
    ''' with code 176, as in the ingredient, method, notes and submitter routines.
    ''' </summary>
    Private Sub DrawSubHeading(ByVal g As Graphics, ByVal subheading As String)
        currentY = currentY + subLead

        Dim actualSize As SizeF
        Dim font As New Font(fnt.Families(0), 12, FontStyle.Bold)
        Dim format As New StringFormat(StringFormatFlags.NoClip)
        Dim height As Integer

        format.Alignment = StringAlignment.Near
        height = 12

        subheading = subheading.Replace("~", Chr(176)).Replace("<R>", Chr(174)).Replace("<C>", Chr(169))
        actualSize = GetLineSize(g, subheading, font, New SizeF(lineWidth, height), format, True)
        g.DrawString(subheading, font, Brushes.Black, New RectangleF(left + 12, currentY, lineWidth, actualSize.Height), format)
        currentY = currentY + actualSize.Height
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Lays out the carriage-return-separated ingredients in two columns of colWidth: the first
    ''' half goes on the left and the rest from col2Left, and each column keeps its own cursor. Each
    ''' ingredient is wrapped by WordWrap at 27, and its continuation lines are indented 6 points.
    ''' currentY ends at whichever column reaches lower. A single ingredient is drawn in the left
    ''' column only.
    ''' </summary>
    Private Sub DrawIngredients(ByVal g As Graphics, ByVal ingredients As String)
        Dim actualSize As SizeF
        Dim lineFont As Font
        Dim colOnePos As Integer
        Dim colTwoPos As Integer, x As Integer
        Dim step1 As Integer
        Dim colOneString As String
        Dim colTwoString As String
        Dim param() As String, y, z As Integer, v, w As Integer
        Dim colOneLines() As String, colTwoLines() As String, tempLines() As String
        Dim format As StringFormat
        Dim height As Integer
        Dim temp As String

        currentY = currentY + ingLead
        ' Trailing null characters, then trailing carriage returns, are removed so an ending
        ' separator does not create an extra empty entry.
        ingredients = ingredients.Replace("~", Chr(176)).Replace("<R>", Chr(174)).Replace("<C>", Chr(169)).TrimEnd(vbNullChar).TrimEnd(vbCr)

        lineFont = New Font(fnt.Families(1), 10, FontStyle.Bold)
        height = 10

        format = StringFormat.GenericTypographic
        format.FormatFlags = StringFormatFlags.NoClip
        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Near

        param = ingredients.Split(vbCr)

        If param.GetUpperBound(0) >= 1 Then

            ' The last left-column index. With 5 entries the upper bound is 4 and step1 is 2, so
            ' entries 0 to 2 go left and 3 to 4 go right; with 2 entries step1 is 0, one per
            ' column. An odd count gives the left column the extra entry.
            step1 = (param.GetUpperBound(0)) \ 2

            colOneString = ""
            colTwoString = ""
            colOnePos = currentY
            colTwoPos = currentY

            For y = 0 To step1
                x = left
                ' Blank entries are skipped and add no height.
                If param(y).Trim.TrimStart(vbCr).TrimEnd(vbCr) <> "" Then
                    colOneString = param(y).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
                    ' The result is split on vbCr, so the wrapped text must use CR as its
                    ' line break.
                    colOneString = WordWrap(colOneString, 27)
                    colOneLines = colOneString.Split(vbCr)

                    For z = 0 To colOneLines.GetUpperBound(0)
                        colOneString = colOneLines(z).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
                        actualSize = GetLineSize(g, colOneString, lineFont, New SizeF(colWidth, height), format, True)
                        g.DrawString(colOneString, lineFont, Brushes.Black, New RectangleF(x, colOnePos, colWidth, actualSize.Height), format)
                        colOnePos = colOnePos + actualSize.Height
                        ' Once a line is drawn the column cursor is below currentY, so the later
                        ' lines of the same ingredient shift 6 points right; x resets for the next
                        ' ingredient, giving a hanging indent.
                        If colOnePos > currentY Then x = left + 6
                    Next
                End If
            Next y

            ' The right column starts at the same currentY as the left, so both columns begin
            ' level.
            For v = step1 + 1 To param.GetUpperBound(0)
                x = col2Left
                If param(v).Trim.TrimStart(vbCr).TrimEnd(vbCr) <> "" Then
                    colTwoString = param(v).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
                    colTwoString = WordWrap(colTwoString, 27)
                    colTwoLines = colTwoString.Split(vbCr)

                    For w = 0 To colTwoLines.GetUpperBound(0)
                        colTwoString = colTwoLines(w).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
                        actualSize = GetLineSize(g, colTwoString, lineFont, New SizeF(colWidth, height), format, True)
                        g.DrawString(colTwoString, lineFont, Brushes.Black, New RectangleF(x, colTwoPos, colWidth, actualSize.Height), format)
                        colTwoPos = colTwoPos + actualSize.Height
                        If colTwoPos > currentY Then x = col2Left + 6
                    Next
                End If
            Next v
            ' The next block starts under the longer column.
            If colOnePos >= colTwoPos Then
                currentY = colOnePos
            Else
                currentY = colTwoPos
            End If
        Else
            ' With a single entry, it is wrapped as given, without the blank check or end trimming
            ' applied in the two-column case.
            x = left
            colOnePos = currentY
            temp = param(0)
            temp = WordWrap(temp, 27)
            tempLines = temp.Split(vbCr)
            For w = 0 To tempLines.GetUpperBound(0)
                temp = tempLines(w).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
                actualSize = GetLineSize(g, temp, lineFont, New SizeF(colWidth, height), format, True)
                g.DrawString(temp, lineFont, Brushes.Black, New RectangleF(x, colOnePos, colWidth, actualSize.Height), format)
                colOnePos = colOnePos + actualSize.Height
                If colOnePos > currentY Then x = left + 6
            Next
            currentY = colOnePos
        End If

        lineFont.Dispose()
    End Sub

    ''' <summary>
    ''' Draws strLine one character at a time within a colWidth-wide band that starts at the left
    ''' and top arguments. It wraps to left + 4 when the pen passes left + colWidth and returns
    ''' through top the y just below the last row. The parameters left and top hide the fields of
    ''' the same name, so inside this method they mean the arguments.
    ''' </summary>
    Private Sub DrawSingleLineIng(ByVal g As Graphics, ByVal strLine As String, ByVal left As Integer, ByVal right As String, ByRef top As Integer)
        Dim strChar As String
        Dim lineFont As New Font(fnt.Families(1), 10, FontStyle.Bold)
        Dim height As Integer = 10
        Dim format As StringFormat
        Dim j As Integer
        Dim CR() As CharacterRange
        Dim Regs() As Region
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim xPos As Integer = left
        Dim yPos As Integer = top
        Dim lineHeight As Integer
        format = StringFormat.GenericTypographic
        format.FormatFlags = StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoClip

        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Near
        strChar = ""

        ' Text is handled in chunks of at most 32 characters because GDI+ accepts no more than 32
        ' measurable character ranges per StringFormat.
        For j = 0 To strLine.Length Step 32
            If (strLine.Length - j) > 32 Then
                strChar = strLine.Substring(0, 32)
                strLine = strLine.Substring(32)
            Else
                strChar = strLine
            End If

            ReDim Regs(strChar.Length - 1)
            ReDim CR(strChar.Length - 1)
            For y = 0 To strChar.Length - 1
                CR(y) = New CharacterRange(y, 1)
            Next

            ' One range per character, so Regs(x) holds the bounds of character x.
            format.SetMeasurableCharacterRanges(CR)

            ' Bounds are measured as if the chunk started at the arguments' position; only their
            ' width and height are used below.
            Regs = g.MeasureCharacterRanges(strChar, lineFont, New RectangleF(left, top, colWidth, pageHeight), format)

            For x = 0 To strChar.Length - 1
                Dim bounds As RectangleF = Regs(x).GetBounds(g)
                lineHeight = CInt(bounds.Height)
                ' Wrapping happens before drawing once the pen is past the band, and the row
                ' advances by the current character's height.
                If xPos > (left + colWidth) Then
                    xPos = left + 4
                    yPos = yPos + bounds.Height
                End If

                g.DrawString(strChar.Substring(x, 1), lineFont, Brushes.Black, New RectangleF(xPos, yPos, bounds.Width, bounds.Height), format)
                xPos = xPos + bounds.Width
            Next
        Next
        ' lineHeight is the last character's bounds height, rounded to an Integer.
        top = yPos + lineHeight

    End Sub

    ''' <summary>
    ''' After a methodLead gap, draws each carriage-return-separated method line across lineWidth
    ''' with a four-space indent. When a line would end below pageBottom, it is drawn into the space
    ''' left above pageBottom, DrawContinue adds the notice, and the remaining lines are dropped.
    ''' </summary>
    Private Sub DrawMethod(ByVal g As Graphics, ByVal strMethod As String)
        Dim actualSize As SizeF
        Dim lineFont As Font
        Dim format As StringFormat
        Dim layout As RectangleF
        Dim height As Integer
        Dim temp As String

        currentY = currentY + methodLead

        strMethod = strMethod.Replace("~", Chr(176)).Replace("<R>", Chr(174)).Replace("<C>", Chr(169)).TrimEnd(vbNullChar).TrimEnd(vbCr)

        Dim params() As String
        lineFont = New Font(fnt.Families(0), 12)
        height = 14
        format = New StringFormat(StringFormatFlags.NoClip)
        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Near

        params = strMethod.Split(vbCr)

        For y As Integer = 0 To params.GetUpperBound(0)
            temp = params(y).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
            ' The indent is added after trimming, so each line gets exactly four spaces whatever
            ' padding PrintPage applied.
            temp = "    " & temp

            actualSize = GetLineSize(g, temp, lineFont, New SizeF(lineWidth, height), format, True)
            ' For example, with currentY at 550 a line measuring 20 ends at 570, past 564, so it
            ' is given a 14-point box.
            If (currentY + actualSize.Height) > pageBottom Then
                layout = New RectangleF(left, currentY, lineWidth, pageBottom - currentY)
                g.DrawString(temp, lineFont, Brushes.Black, layout, format)
                ' DrawContinue leaves currentY beyond pageBottom, which also makes PrintPage stop
                ' before its next entry.
                DrawContinue(g)
                lineFont.Dispose()
                Exit Sub
            Else
                layout = New RectangleF(left, currentY, lineWidth, actualSize.Height)
                g.DrawString(temp, lineFont, Brushes.Black, layout, format)
                currentY = currentY + actualSize.Height

            End If
        Next

        lineFont.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a blue-framed notice in red text in the 16-point band 12 points below pageBottom, then
    ''' sets currentY to pageBottom + 26 = 590, past the limit.
    ''' </summary>
    Private Sub DrawContinue(ByVal g As Graphics)

        Dim lineFont As New Font(fnt.Families(0), 10, FontStyle.Bold)
        Dim format As New StringFormat(StringFormatFlags.NoClip)
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center

        Dim str As String = "This recipe is too long to be previewed in its entirety."
        g.DrawRectangle(New Pen(Color.Blue, 2), New Rectangle(left, pageBottom + 12, lineWidth, 16))
        g.DrawString(str, lineFont, Brushes.Red, New RectangleF(left, pageBottom + 12, lineWidth, 16), format)
        currentY = pageBottom + 26

        lineFont.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the same flow as DrawMethod in italic: each line gets a four-space indent, and a
    ''' line that would pass pageBottom is the last drawn, followed by the notice.
    ''' </summary>
    Private Sub DrawNotes(ByVal g As Graphics, ByVal strNotes As String)
        Dim actualSize As SizeF
        Dim lineFont As Font
        Dim format As StringFormat
        Dim height As Integer
        Dim temp As String

        currentY = currentY + methodLead

        strNotes = strNotes.Replace("~", Chr(176)).Replace("<R>", Chr(174)).Replace("<C>", Chr(169)).TrimEnd(vbNullChar).TrimEnd(vbCr)

        Dim params() As String

        lineFont = New Font(fnt.Families(0), 12, FontStyle.Italic)
        height = 14
        format = New StringFormat(StringFormatFlags.NoClip)
        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Near

        params = strNotes.Split(vbCr)

        For y As Integer = 0 To params.GetUpperBound(0)
            temp = params(y).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
            temp = "    " & temp
            actualSize = GetLineSize(g, temp, lineFont, New SizeF(lineWidth, height), format, True)

            If (currentY + actualSize.Height) > pageBottom Then
                g.DrawString(temp, lineFont, Brushes.Black, New RectangleF(left, currentY, lineWidth, pageBottom - currentY), format)
                DrawContinue(g)
                lineFont.Dispose()
                Exit Sub
            Else
                g.DrawString(temp, lineFont, Brushes.Black, New RectangleF(left, currentY, lineWidth, actualSize.Height), format)
                currentY = currentY + actualSize.Height
            End If
        Next
        lineFont.Dispose()
    End Sub

    ''' <summary>
    ''' After an ingLead gap, draws each carriage-return-separated line right-aligned across
    ''' lineWidth in the 10-point regular face, with no page-bottom check.
    ''' </summary>
    Private Sub DrawSubmitter(ByVal g As Graphics, ByVal strName As String)
        Dim actualSize As SizeF
        Dim lineFont As Font
        Dim format As StringFormat
        Dim height As Integer
        Dim temp As String

        currentY = currentY + ingLead

        strName = strName.Replace("~", Chr(176)).Replace("<R>", Chr(174)).Replace("<C>", Chr(169)).TrimEnd(vbNullChar).TrimEnd(vbCr)

        Dim params() As String

        lineFont = New Font(fnt.Families(0), 10)
        height = 14
        format = New StringFormat(StringFormatFlags.NoClip)
        format.Alignment = StringAlignment.Far
        format.LineAlignment = StringAlignment.Near

        params = strName.Split(vbCr)

        For y As Integer = 0 To params.GetUpperBound(0)
            temp = params(y).Trim.TrimStart(tChar).TrimEnd(tChar).Trim
            actualSize = GetLineSize(g, temp, lineFont, New SizeF(lineWidth, height), format, True)
            g.DrawString(temp, lineFont, Brushes.Black, New RectangleF(left, currentY, lineWidth, actualSize.Height), format)
            currentY = currentY + actualSize.Height

        Next

        lineFont.Dispose()
    End Sub

    ''' <summary>
    ''' Renders the page onto a 550 by 850 bitmap measured in points and saves it as output.png in
    ''' the startup folder. The title comes first, then every :5 entry in array order, then the
    ''' subtitle if set, then a second pass over the data in its own order, which is why submitter
    ''' lines sit above the subtitle. Any exception goes to errHandle, and the bitmap and graphics
    ''' are released in Finally.
    ''' </summary>
    Public Sub PrintPage()
        Dim bmp As New Bitmap(550, 850)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.PageUnit = GraphicsUnit.Point
        g.Clear(Color.White)

        Dim str As String = ""
        Try
            DrawTitle(g)
            For x As Integer = 0 To strRecipeData.GetUpperBound(0)
                str = strRecipeData(x)
                ' The length is checked first so that Substring(0, 2) cannot fail on short
                ' entries.
                If str.Length >= 2 AndAlso str.Substring(0, 2) = ":5" Then
                    str = str.Substring(2)
                    DrawSubmitter(g, str)
                End If
            Next
            If strSubtitle <> "" Then DrawSubTitle(g)

            For x As Integer = 0 To strRecipeData.GetUpperBound(0)
                ' Checked before each entry, so a block that starts above pageBottom may still end
                ' below it; routines that hit the limit leave currentY past it.
                If currentY > pageBottom Then Exit For
                str = strRecipeData(x)
                If str = "" Then Continue For
                If str.Length < 2 Then Continue For
                ' :5 entries were drawn in the first pass, and any other unknown tag is ignored
                ' here.
                If str.Substring(0, 2) = ":3" Then
                    str = str.Substring(2).Trim
                    If str <> "" Then DrawIngredients(g, str)
                ElseIf str.Substring(0, 2) = ":6" Then
                    str = str.Substring(2).Trim
                    If str <> "" Then DrawSubHeading(g, str)
                ElseIf str.Substring(0, 2) = ":4" Then
                    str = str.Substring(2).Trim
                    ' The entry is already trimmed, so PadLeft(4) only changes entries shorter
                    ' than four characters, and DrawMethod trims each line again.
                    If str <> "" Then DrawMethod(g, str.PadLeft(4))
                ElseIf str.Substring(0, 2) = ":9" Then
                    str = str.Substring(2).Trim
                    If str <> "" Then DrawNotes(g, str.PadLeft(4))
                End If
            Next

            bmp.Save(System.IO.Path.Combine(Application.StartupPath, "output.png"), System.Drawing.Imaging.ImageFormat.Png)
            bmp.Dispose()
            g.Dispose()
        Catch
            errHandle()
        Finally
            bmp.Dispose()
            g.Dispose()
        End Try
    End Sub
End Class

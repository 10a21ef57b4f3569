' Drawing on a printed page in the font, colour and pen last set; every position is moved by
' alinex, aliney as PrintImage moves it.
Public Module Printing

    Public PFontName As String = "Times New Roman"
    Public PFontSize As Single = 10
    Public PFontBold, PFontItalic, PFontUnderline As Boolean
    Public PForeColor As Color = Color.Black
    Public PFillColor As Color = Color.White
    Public PDrawWidth As Single = 1
    Public alinex, aliney As Single

    Private Function PFont() As Font
        Dim style As FontStyle = FontStyle.Regular
        If PFontBold Then style = style Or FontStyle.Bold
        If PFontItalic Then style = style Or FontStyle.Italic
        If PFontUnderline Then style = style Or FontStyle.Underline
        Return New Font(PFontName, PFontSize, style)
    End Function

    Public Function TextWidth(ByVal e As PrintPageEventArgs, ByVal text As String) As Single
        Using textfont As Font = PFont()
            Return e.Graphics.MeasureString(text, textfont).Width
        End Using
    End Function

    ' Starts the text at x, or with leftAligned False ends it at x. The text is drawn as outlines,
    ' which keep to the page's hundredths of an inch as lines do on every page: libgdiplus would
    ' place a plain DrawString on a printer's page in points.
    Public Sub PrintText(ByVal e As PrintPageEventArgs, ByVal text As String, ByVal x As Single, ByVal y As Single, Optional ByVal leftAligned As Boolean = True)
        If Not leftAligned Then x = x - TextWidth(e, text)
        Using textfont As Font = PFont(), textpath As New Drawing2D.GraphicsPath, brush As New SolidBrush(PForeColor)
            textpath.AddString(text, textfont.FontFamily, textfont.Style, textfont.SizeInPoints * 100 / 72, New PointF(x + alinex, y + aliney), StringFormat.GenericDefault)
            e.Graphics.FillPath(brush, textpath)
        End Using
    End Sub

    Public Sub PrintLine(ByVal e As PrintPageEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Using linepen As New Pen(PForeColor, PDrawWidth)
            e.Graphics.DrawLine(linepen, x1 + alinex, y1 + aliney, x2 + alinex, y2 + aliney)
        End Using
    End Sub

    Public Sub PrintdotLine(ByVal e As PrintPageEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Using dotpen As New Pen(PForeColor, PDrawWidth)
            dotpen.DashStyle = Drawing2D.DashStyle.Dot
            e.Graphics.DrawLine(dotpen, x1 + alinex, y1 + aliney, x2 + alinex, y2 + aliney)
        End Using
    End Sub

    ' A filled box when fill is not 0, in PFillColor; corners rounded by the radius corner.
    Public Sub PrintRectangle(ByVal e As PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal fill As Integer, ByVal corner As Single)
        Using box As New Drawing2D.GraphicsPath, boxpen As New Pen(PForeColor, PDrawWidth), brush As New SolidBrush(PFillColor)
            x = x + alinex
            y = y + aliney
            If corner > 0 Then
                box.AddArc(x, y, corner * 2, corner * 2, 180, 90)
                box.AddArc(x + w - corner * 2, y, corner * 2, corner * 2, 270, 90)
                box.AddArc(x + w - corner * 2, y + h - corner * 2, corner * 2, corner * 2, 0, 90)
                box.AddArc(x, y + h - corner * 2, corner * 2, corner * 2, 90, 90)
                box.CloseFigure()
            Else
                box.AddRectangle(New RectangleF(x, y, w, h))
            End If
            If fill <> 0 Then e.Graphics.FillPath(brush, box)
            e.Graphics.DrawPath(boxpen, box)
        End Using
    End Sub

    ' Prints text wrapped to width from left, at most maxlines lines of lineHeight, and moves top
    ' down past them. Lines after the first start at nextLeft when it is not 0, with the same
    ' right edge.
    Public Sub TextLongprint(ByVal e As PrintPageEventArgs, ByVal text As String, ByVal width As Single, ByVal left As Single, ByRef top As Integer, ByVal maxlines As Integer, ByVal lineHeight As Integer, ByVal nextLeft As Single)
        Dim paragraph, word, textline As String
        Dim lines As Integer = 0
        For Each paragraph In Split(Replace(text, vbCrLf, vbLf), vbLf)
            textline = ""
            For Each word In Split(paragraph, " ")
                If textline <> "" And TextWidth(e, textline & " " & word) > width Then
                    PrintText(e, textline, left, top)
                    top = top + lineHeight
                    lines = lines + 1
                    If lines = maxlines Then Exit Sub
                    If nextLeft <> 0 Then width = width - (nextLeft - left) : left = nextLeft : nextLeft = 0
                    textline = word
                ElseIf textline = "" Then
                    textline = word
                Else
                    textline = textline & " " & word
                End If
            Next
            PrintText(e, textline, left, top)
            top = top + lineHeight
            lines = lines + 1
            If lines = maxlines Then Exit Sub
            If nextLeft <> 0 Then width = width - (nextLeft - left) : left = nextLeft : nextLeft = 0
        Next
    End Sub

End Module

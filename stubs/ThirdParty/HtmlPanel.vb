' Stand-in for TheArtOfDev.HtmlRenderer.WinForms.HtmlPanel (the HTML Renderer library), which no
' package registry here serves. It is no HTML renderer: it shows the document's text (tags
' stripped, entities decoded, paragraphs and line breaks kept) in a scrollable panel.

Imports System.Text.RegularExpressions

Namespace TheArtOfDev.HtmlRenderer.WinForms

    Public Class HtmlPanel
        Inherits ScrollableControl

        Private _plain As String = ""
        Private _textHeight As Single

        ''' <summary>
        ''' BaseStylesheet, UseGdiPlusTextRendering and AvoidImagesLateLoading are only stored in
        ''' this stub and change nothing that is drawn, whereas the library applies the stylesheet
        ''' to the HTML and uses the two flags when it renders.
        ''' </summary>
        Public Property BaseStylesheet As String = ""
        Public Property UseGdiPlusTextRendering As Boolean
        Public Property AvoidImagesLateLoading As Boolean

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint, True)
            AutoScroll = True
        End Sub

        ''' <summary>The HTML document.</summary>
        <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                _plain = ToPlainText(value)
                Relayout()
            End Set
        End Property

        Friend Shared Function ToPlainText(html As String) As String
            If String.IsNullOrEmpty(html) Then Return ""
            Dim s = Regex.Replace(html, "<(head|script|style|title)\b.*?</\1\s*>|<!--.*?-->", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<li\b[^>]*>", vbLf & ChrW(&H2022) & " ", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</?(p|div|h[1-6]|ul|ol|table|blockquote|pre|hr)\b[^>]*>", vbLf & vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</?(tr|dt|dd)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</t[dh]\s*>", vbTab, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            s = Net.WebUtility.HtmlDecode(s).Replace(ChrW(160), " ")
            s = Regex.Replace(s, "[ \t]*\n[ \t]*", vbLf)
            s = Regex.Replace(s, "\n{3,}", vbLf & vbLf)
            Return s.Trim()
        End Function

        Private Function TextWidth() As Integer
            Return Math.Max(50, ClientSize.Width - Padding.Horizontal - 10)
        End Function

        Private Sub Relayout()
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                _textHeight = g.MeasureString(_plain, Font, TextWidth()).Height + 5
                AutoScrollMinSize = New Size(0, CInt(Math.Ceiling(_textHeight)) + Padding.Vertical + 10)
            End Using
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Relayout()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Relayout()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim p = AutoScrollPosition
            Using b As New SolidBrush(ForeColor)
                e.Graphics.DrawString(_plain, Font, b, New RectangleF(Padding.Left + 5 + p.X, Padding.Top + 5 + p.Y, TextWidth(), _textHeight))
            End Using
        End Sub
    End Class

End Namespace

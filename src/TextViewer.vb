''' <summary>
''' Lays out a text into lines and pages and paints one page at a time on a PictureBox. ShowText
''' pulls words from NextWord, packs them into lines that fit the control's width, stores them in
''' StringList, and computes lines per page and Pages. OnPaint then draws the lines of
''' CurrentPageNum word by word, with optional justified spacing. NextPage, PrevPage, GotoBegin and
''' GotoEnd only move CurrentPageNum and repaint, and ShowText must run first because it creates the
''' Graphics used for measuring.
''' </summary>
Public Class TextViewer
    Inherits PictureBox

    Public TextString As String
    Public CurrentPageNum As Integer = 0
    Public Pages As Integer = Nothing
    Private StringOnPage As Integer
    Private StringList As New ArrayList
    ''' <summary>
    ''' One-based cursor into TextString, shared across NextWord calls so each call resumes where
    ''' the last one stopped; ShowText resets it to 1 before splitting.
    ''' </summary>
    Private i As Integer = 1
    Private StringHeight As Integer
    Private gr As Graphics = Nothing
    ''' <summary>
    ''' Pixels left free at the right edge when justifying: 0 on Windows CE, 10 elsewhere.
    ''' </summary>
    Private pixminus As Integer
    Private Just As Boolean
    Private fnt As New Font("Serif", 9, FontStyle.Regular)
    Private br As New SolidBrush(Color.White)

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim xpos As Integer = 0
        Dim ypos As Integer = 0
        Dim ListItem As Object = ""
        Dim StrSize As Integer = 0
        Dim SpLen As Integer
        Dim LineNum As Integer
        Dim j As Integer

        ' Page p shows list indexes (p-1)*StringOnPage to p*StringOnPage-1, so page 2 with 10
        ' lines per page shows 10 to 19. Before ShowText, or after a text that is too short, both
        ' values are 0, and the loop does not run.
        For LineNum = CurrentPageNum * StringOnPage - StringOnPage To CurrentPageNum * StringOnPage - 1
            ' Indexing past the end of StringList throws, which ends drawing on a short last page.
            Try
                ListItem = Trim(StringList(LineNum))
            Catch ex As Exception
                Exit For
            End Try

            'ROZMER
            StrSize = gr.MeasureString(ListItem, fnt).Width

            'urcime nove rozteci podle justifykace
            Dim SplitString() As String = Split(ListItem, " ")
            If Microsoft.VisualBasic.Right(ListItem, 1) = "." Or Microsoft.VisualBasic.Right(ListItem, 1) = "!" Or Microsoft.VisualBasic.Right(ListItem, 1) = "?" Then
                SpLen = gr.MeasureString(" ", fnt).Width
            Else

                If (SplitString.GetLength(0) - 1) > 0 Then

                    If Just = True Then
                        ' Spreads the width the measured line leaves free over the gaps between
                        ' words: width 240, pixminus 0, StrSize 200 and 5 words give 4 gaps of 10
                        ' pixels. Lines ending in a full stop, exclamation mark or question mark
                        ' keep the normal space width instead.
                        SpLen = (Me.Width - pixminus - StrSize) / (SplitString.GetLength(0) - 1)
                    Else
                        SpLen = gr.MeasureString(" ", fnt).Width
                    End If

                Else
                    SpLen = 0
                End If
            End If


            For j = 0 To SplitString.GetUpperBound(0)
                Dim PartofString As String = SplitString(j)
                ' A leading "***" marks a tab from ShowText; the marker is stripped and replaced
                ' by blank space of the same width.
                If Microsoft.VisualBasic.Left(PartofString, 3) = "***" Then
                    PartofString = Microsoft.VisualBasic.Right(PartofString, Len(PartofString) - 3)
                    xpos += gr.MeasureString("***", fnt).Width
                End If
                e.Graphics.DrawString(PartofString, fnt, br, xpos, ypos)
                xpos += gr.MeasureString(PartofString, fnt).Width + SpLen
            Next

            ypos += StringHeight
            xpos = 0
        Next

    End Sub

    'nahrani textu
    Public Sub ShowText(ByVal Text As String, ByVal Justify As Boolean)
        If MainForm.myMainForm.isWinCE() Then
            pixminus = 0
        Else
            pixminus = 10
        End If
        If Justify = True Then
            Just = True
        Else
            Just = False
        End If
        CurrentPageNum = 1

        TextString = Text
        ' Tabs become "***" so they survive word splitting and OnPaint can indent them.
        TextString = Replace(TextString, vbTab, "***")

        If Len(TextString) > 2 Then
            Dim bitmapa As Bitmap = Nothing
            bitmapa = New Bitmap(1, 1)
            ' A 1x1 bitmap gives a Graphics for measuring text outside a paint event; OnPaint
            ' reuses it.
            gr = Graphics.FromImage(bitmapa)
            StringHeight = gr.MeasureString("b", fnt).Height
            StringList.Clear()

            i = 1
            Dim Word As Object = " "
            Dim AbsStr As String
            Dim s As Integer
            While (Word <> "")
                Word = NextWord() ' dalsi slovo
                ' Each word carries its leading spaces. When a word would push the line past
                ' Width-10, or when the empty end word arrives, the line is flushed and split at
                ' CRLF into separate entries, and the word begins the next line.
                If (gr.MeasureString(AbsStr & Word, fnt).Width > (Me.Width - 10) Or Word = "") Then
                    Dim splitedstring() As String = Split(AbsStr, vbCrLf)
                    For s = 0 To splitedstring.GetUpperBound(0)
                        StringList.Add(splitedstring(s))
                    Next
                    AbsStr = Word
                Else
                    AbsStr &= Word
                End If
            End While

            StringOnPage = Me.Height / StringHeight - 1
            ' Rounds up: 41/20 gives 3, 40/20 gives 2.
            Pages = Math.Ceiling(StringList.Count / StringOnPage)

            If Pages <= 1 Then
                CurrentPageNum = 1
                Pages = 1
            End If
            Me.Invalidate()

        Else

            Pages = 0
            CurrentPageNum = 0
        End If
    End Sub

    'iterator
    Function NextWord() As String

        While (i <> Len(TextString) + 1 AndAlso Mid(TextString, i, 1) = " ")
            NextWord &= Mid(TextString, i, 1)
            i += 1
        End While

        While (i <> Len(TextString) + 1 AndAlso Mid(TextString, i, 1) <> " ")
            NextWord &= Mid(TextString, i, 1)
            i += 1
        End While

    End Function

    'dalsi stranka
    Public Sub NextPage()

        If CurrentPageNum < Pages Then
            CurrentPageNum += 1
            Invalidate()
        End If

    End Sub

    ' predchozi stranka
    Public Sub PrevPage()

        If CurrentPageNum > 1 Then
            CurrentPageNum -= 1
            Invalidate()
        End If

    End Sub

    Public Sub GotoBegin()

        If Pages > 0 Then
            If CurrentPageNum = 1 Then
            Else
                CurrentPageNum = 1
                Invalidate()
            End If
        Else
            ' With no pages, only Pages becomes 1; CurrentPageNum stays at 0.
            Pages = 1
        End If

    End Sub

    Public Sub GotoEnd()

        If CurrentPageNum = Pages Then
        Else
            CurrentPageNum = Pages
            Invalidate()
        End If
    End Sub
End Class

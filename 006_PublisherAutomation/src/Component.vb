' Converts the text of the open Publisher document by walking the header and footer of every
' master page, then every shape on every page, recursing into groups. Within each text range,
' SLength splits the text into runs of uniform formatting. Each run's text and font name go
' through ConvertToUnicode.toUnicode, and the result is written back with a font from
' generateFontName and a size from generateFontSize. myPublisher, myDocument and ConvertToUnicode
' must be set before Convert runs. strFSNonUnicode is the one input buffer reused for every run,
' and Terminate, polled between DoEvents calls, lets the UI stop the work part way.
Option Explicit On 

Imports System.runtime.InteropServices
Imports Microsoft.Office.Interop.Publisher


Module Component
#Region "Global Variable"
    ''' <summary>
    ''' Convert and ConvertInShape call toUnicode on this without checking it, so it has to be
    ''' assigned before any conversion starts.
    ''' </summary>
    Public ConvertToUnicode As ZenbeLio.ConversionController

    'To desplay the unicode and non unicode caractere  
    Public strFSUnicode As ZenbeLio.FormatString
    ''' <summary>
    ''' One shared instance is overwritten with each run's sentence and font name just before each
    ''' toUnicode call; strFSUnicode then holds only the most recent result.
    ''' </summary>
    Public strFSNonUnicode As New ZenbeLio.FormatString("", "")

    Public hasActiveApplication As Boolean ' To determine the application existance
    ''' <summary>
    ''' GetIndexOf and ExistsDocument search this application's Documents collection, so it must be
    ''' set before either is called.
    ''' </summary>
    Public myPublisher As Application ' Declare Publisher application
    Public hasActiveDocument As Boolean   ' To determine the document existance
    Public myDocument As Document   ' Declare Publisher document
    Public Browse_Status As Boolean
    ''' <summary>
    ''' Checked at the start of most routines and after each page shape; once True, work stops at
    ''' the next check and ConvertInShape no longer reports errors.
    ''' </summary>
    Public Terminate As Boolean = False
#End Region

    '____________________________________________________________________
    Public Function GetIndexOf(ByVal pDocName As String) As Integer
        Try
            Dim i As Integer
            For i = 1 To myPublisher.Documents.Count
                If pDocName = myPublisher.Documents(i).FullName Then
                    Return i
                End If
            Next
            ' Zero is never a valid position in the 1-based Documents collection, so it signals
            ' that no open document has that name.
            Return 0
        Catch ex As Exception
            ' Rewrapping keeps only the message; the original exception type and stack trace do
            ' not reach the caller.
            Throw New Exception(ex.Message)
        End Try
    End Function

    '____________________________________________________________________
    Public Function ExistsDocument(ByVal pDocName As String) As Boolean
        Try
            Dim i As Integer
            For i = 1 To myPublisher.Documents.Count
                If pDocName = myPublisher.Documents(i).FullName.ToString Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    '____________________________________________________________________
    Public Sub Convert(ByRef pForm As Automation)
        If Terminate Then Exit Sub
        Dim i As Integer
        Dim iText As Integer
        Dim myMasterPages As MasterPages
        Dim myPages As Page
        Dim iTotalShapeInDoc As Integer
        Dim iShape As Long
        Dim lProgressRate As Long
        Dim lTextLength As Integer ' local variable ought to be faster (olf in VBA)
        Dim txtRComment As TextRange
        Dim pageCount As Integer
        Dim Length As Integer
        lProgressRate = 0
        ' lProgressRate is 1000 divided by the page count, for example 4 pages give 250. A
        ' document with no pages gives an infinite quotient, whose conversion to Long throws
        ' before the Try is entered.
        lProgressRate = lProgressRate + myDocument.Pages.Count()
        lProgressRate = Math.Round(1000 / lProgressRate)
        Try

            ' Headers and footers are reached only through the master pages. Each has its own
            ' empty Catch, so a failure in one header is ignored and the footer and the remaining
            ' master pages are still processed.
            myMasterPages = myDocument.MasterPages
            For i = 1 To myMasterPages.Count
                myPages = myMasterPages(i)
                Try
                    ' The header is scanned when its overall font name passes ifKhmerfont or comes
                    ' back as Nothing.
                    If ifKhmerfont(myPages.Header.TextRange.Font.Name) Or IsNothing(myPages.Header.TextRange.Font.Name) Then
                        iText = 1
                        lTextLength = myPages.Header.TextRange.Length
                        ' At each position whose character is in an accepted font, or is a CR LF,
                        ' SLength gives the run length and the run is converted in place.
                        ' Replacing text changes the range length, so the scan restarts from the
                        ' beginning with the length read again. Converted runs carry Khmer
                        ' Chrieng1 or Khmer Mool1, which ifKhmerfont rejects, so the restart does
                        ' not pick them up again.
                        While iText < lTextLength
                            If ifKhmerfont(myPages.Header.TextRange.Characters(iText, 1).Font.Name) Or myPages.Header.TextRange.Characters(iText, 1).Text = vbCrLf Then
                                Length = SLength(myPages.Header.TextRange, iText)
                                txtRComment = myPages.Header.TextRange.Characters(iText, Length)
                                strFSNonUnicode.sentence = txtRComment.Text
                                strFSNonUnicode.fontName = txtRComment.Font.Name
                                strFSUnicode = ConvertToUnicode.toUnicode(strFSNonUnicode)
                                ' The size must be computed while the run still has its old font,
                                ' because generateFontSize chooses its factor from the current
                                ' font name.
                                txtRComment.Font.Size = generateFontSize(txtRComment)
                                txtRComment.Font.SizeBi = txtRComment.Font.Size
                                txtRComment.Font.Name = generateFontName(txtRComment.Font.Name)
                                txtRComment.Text = strFSUnicode.sentence
                                iText = 1
                                lTextLength = myPages.Header.TextRange.Length
                            End If
                            iText = iText + 1
                        End While
                    End If
                Catch ex As Exception
                End Try
                Try
                    ' Footers go through the same run-by-run scan as headers.
                    If ifKhmerfont(myPages.Footer.TextRange.Font.Name) Or IsNothing(myPages.Footer.TextRange.Font.Name) Then
                        iText = 1
                        lTextLength = myPages.Footer.TextRange.Length
                        While iText < lTextLength
                            If ifKhmerfont(myPages.Footer.TextRange.Characters(iText, 1).Font.Name) Or myPages.Footer.TextRange.Characters(iText, 1).Text = vbCrLf Then
                                Length = SLength(myPages.Footer.TextRange, iText)
                                txtRComment = myPages.Footer.TextRange.Characters(iText, Length)
                                strFSNonUnicode.sentence = txtRComment.Text
                                strFSNonUnicode.fontName = txtRComment.Font.Name
                                strFSUnicode = ConvertToUnicode.toUnicode(strFSNonUnicode)
                                txtRComment.Font.Size = generateFontSize(txtRComment)
                                txtRComment.Font.SizeBi = txtRComment.Font.Size
                                txtRComment.Font.Name = generateFontName(txtRComment.Font.Name)
                                txtRComment.Text = strFSUnicode.sentence
                                iText = 1
                                lTextLength = myPages.Footer.TextRange.Length
                            End If
                            iText = iText + 1
                        End While
                    End If
                Catch ex As Exception
                End Try
            Next i

            For pageCount = 1 To myDocument.Pages.Count
                myPages = myDocument.Pages(pageCount)
                ' Grouped shapes go through ConvertRecus and every other shape goes through
                ' ConvertInShape. DoEvents after each shape lets a cancel set Terminate, and
                ' exiting here skips the completion message and the field resets.
                For iShape = 1 To myPages.Shapes.Count
                    If myPages.Shapes(iShape).Type = PbShapeType.pbGroup Then
                        ConvertRecus(myPages.Shapes(iShape).GroupItems)
                    Else
                        ConvertInShape(myPages.Shapes(iShape))
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    If Terminate Then Exit Sub
                Next
            Next

            ' 1000 is the same total that lProgressRate divides among the pages.
            pForm.PBar.Value = 1000
            MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Khmer Unicode Converter")

            'Show initial for the save process
            pForm.txtBrowse.Text = ""
            pForm.txtSaveAs.Text = ""
            ' ScreenUpdating is set back to True only on this path; the Catch below leaves it as
            ' it was.
            myPublisher.ScreenUpdating = True
        Catch ex As Exception
            ' A failure clears both path boxes and restores the button caption without showing a
            ' message.
            pForm.txtBrowse.Text = ""
            pForm.txtSaveAs.Text = ""
            pForm.btnConvert.Text = "To &Unicode"
        End Try
    End Sub

    '____________________________________________________________________
    Public Sub ConvertRecus(ByRef parGroup As Object)
        Dim i As Integer
        Try
            If Terminate Then Exit Sub
            For i = 1 To parGroup.Count
                If parGroup.Item(i).Type = PbShapeType.pbGroup Then
                    ConvertRecus(parGroup.Item(i))
                Else
                    ConvertInShape(parGroup.Item(i))
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    '____________________________________________________________________
    Public Sub ConvertInShape(ByRef parShape As Shape)
        If Terminate Then Exit Sub
        Dim irowLoop As Integer
        Dim iText As Integer, lTextLength As Integer
        Dim txtRComment As TextRange
        Dim KhmerFont As String
        Dim Length As Integer

        Try
            ' The text effect's whole text is converted at once using its single font name; there
            ' is no run splitting and its size is not changed.
            If parShape.Type = PbShapeType.pbTextEffect Then
                If ifKhmerfont(parShape.TextEffect.FontName) Then
                    strFSNonUnicode.sentence = parShape.TextEffect.Text
                    strFSNonUnicode.fontName = parShape.TextEffect.FontName
                    strFSUnicode = ConvertToUnicode.toUnicode(strFSNonUnicode)
                    parShape.TextEffect.FontName = generateFontName(strFSNonUnicode.fontName)
                    parShape.TextEffect.Text = strFSUnicode.sentence
                End If
            ElseIf parShape.Type = PbShapeType.pbEmbeddedOLEObject Then
            ElseIf parShape.HasTextFrame Then
                iText = 1
                lTextLength = parShape.TextFrame.TextRange.Length
                While iText < lTextLength
                    If ifKhmerfont(parShape.TextFrame.TextRange.Characters(iText, 1).Font.Name) Or parShape.TextFrame.TextRange.Characters(iText, 1).Text = vbCrLf Then
                        Length = SLength(parShape.TextFrame.TextRange, iText)
                        txtRComment = parShape.TextFrame.TextRange.Characters(iText, Length)
                        strFSNonUnicode.sentence = txtRComment.Text
                        strFSNonUnicode.fontName = txtRComment.Font.Name
                        strFSUnicode = ConvertToUnicode.toUnicode(strFSNonUnicode)
                        txtRComment.Font.Size = generateFontSize(txtRComment)
                        txtRComment.Font.SizeBi = txtRComment.Font.Size
                        ' The new font name is applied both before and after the text is replaced,
                        ' so the replacement characters also carry it.
                        KhmerFont = generateFontName(txtRComment.Font.Name)
                        txtRComment.Font.Name = KhmerFont
                        txtRComment.Text = strFSUnicode.sentence
                        txtRComment.Font.Name = KhmerFont
                        iText = 1
                        lTextLength = parShape.TextFrame.TextRange.Length
                    End If
                    iText = iText + 1
                End While
            ElseIf parShape.HasTable Then
                ' Each cell's TextRange gets the same restart-on-change scan as a text frame.
                For irowLoop = 1 To parShape.Table.Cells.Count
                    Dim txtRCell As Cell
                    txtRCell = parShape.Table.Cells.Item(irowLoop)
                    iText = 1
                    lTextLength = txtRCell.TextRange.Length
                    While iText < lTextLength
                        If ifKhmerfont(txtRCell.TextRange.Characters(iText, 1).Font.Name) Or txtRCell.TextRange.Characters(iText, 1).Text = vbCrLf Then
                            Length = SLength(txtRCell.TextRange, iText)
                            txtRComment = txtRCell.TextRange.Characters(iText, Length)
                            strFSNonUnicode.sentence = txtRComment.Text
                            strFSNonUnicode.fontName = txtRComment.Font.Name
                            strFSUnicode = ConvertToUnicode.toUnicode(strFSNonUnicode)
                            ' Here the size factor comes from the first character of the whole
                            ' cell rather than from the run.
                            txtRComment.Font.Size = generateFontSize(txtRCell.TextRange)
                            txtRComment.Font.SizeBi = txtRComment.Font.Size
                            KhmerFont = generateFontName(txtRComment.Font.Name)
                            txtRComment.Font.Name = KhmerFont
                            txtRComment.Text = strFSUnicode.sentence
                            txtRComment.Font.Name = KhmerFont
                            iText = 1
                            lTextLength = txtRCell.TextRange.Length
                        End If
                        iText = iText + 1
                    End While
                    txtRCell = Nothing
                Next
            End If
        Catch ex As Exception
            ' While cancelling, errors pass silently. Otherwise the message is shown and End stops
            ' the program, so these errors never reach Convert's Catch.
            If Not Terminate Then
                MsgBox("Active document is closed or corrupted." & Chr(13) & Chr(10) & "Please try again.", MsgBoxStyle.Critical, "Khmer Unicode Converter")
                End
            End If
        End Try
    End Sub

    ' Get the continue value for the same format
    Public Function SLength(ByVal parText As TextRange, ByVal parIndexFrom As Integer) As Integer
        If Terminate Then Exit Function
        Dim iIndex As Integer, lTextLength As Integer ' local variable ought to be faster (olf in VBA)
        Dim runColor As Integer, lSize As Integer
        Dim oName As String
        Dim txtRText As TextRange

        ' A line break or tab at the start is a run of its own.
        If parText.Characters(parIndexFrom, 1).Text = vbCrLf Or parText.Characters(parIndexFrom, 1).Text = vbTab Then Return 1

        Dim BooFont(3) As Microsoft.Office.Core.MsoTriState

        ' The start character's colour, bold, italic and underline are captured here; every later
        ' character is compared against them.
        txtRText = parText.Characters(parIndexFrom, 1)
        runColor = txtRText.Font.Color.RGB
        BooFont(0) = txtRText.Font.Bold
        BooFont(1) = txtRText.Font.Italic
        BooFont(2) = txtRText.Font.Underline

        iIndex = parIndexFrom ' NEXT index purpose
        ' trailing / leading blank at least one by nature
        lTextLength = parText.Length
        ' Starting on the last character, there is nothing further to compare.
        If iIndex = lTextLength Then Return 1 ' mean only one character

        txtRText = parText.Characters(iIndex, 1)
        ' This match is case-sensitive, unlike generateFontName.
        Select Case Left(txtRText.Font.Name, 4)
            Case "Limo"
                oName = generateFontName(txtRText.Font.Name)
                iIndex = iIndex + 1
                While iIndex <= lTextLength
                    txtRText = parText.Characters(iIndex, 1)
                    If txtRText.Text = vbCrLf Or txtRText.Text = vbTab Then Return iIndex - parIndexFrom
                    ' Comparing mapped names lets the run continue across Limon fonts that map to
                    ' the same target, for example names whose seventh character is F and R both
                    ' map to Khmer Mool1.
                    If oName <> generateFontName(txtRText.Font.Name) Then Return iIndex - parIndexFrom
                    If Left(txtRText.Font.Name, 5) <> "Limon" Then Return iIndex - parIndexFrom
                    If runColor <> txtRText.Font.Color.RGB Or _
                    BooFont(0) <> txtRText.Font.Bold Or _
                    BooFont(1) <> txtRText.Font.Italic Or _
                    BooFont(2) <> txtRText.Font.Underline Then Return iIndex - parIndexFrom

                    ' The mark gets Times New Roman, after which ifKhmerfont rejects it. The run
                    ' ends just before the mark.
                    If txtRText.Text = vbCr Or txtRText.Text = vbTab Then
                        parText.Characters(iIndex, 1).Font.Name = "Times New Roman"
                        Return iIndex - parIndexFrom
                    End If

                    iIndex = iIndex + 1
                End While

            ' The same scan as the Limon case, with ABC- as the family prefix.
            Case "ABC-" ' Prefix in SLength for the ABC Font
                oName = generateFontName(txtRText.Font.Name)
                iIndex = iIndex + 1
                While iIndex <= lTextLength
                    txtRText = parText.Characters(iIndex, 1)
                    If txtRText.Text = vbCrLf Or txtRText.Text = vbTab Then Return iIndex - parIndexFrom
                    If oName <> generateFontName(txtRText.Font.Name) Then Return iIndex - parIndexFrom
                    If Left(txtRText.Font.Name, 4) <> "ABC-" Then Return iIndex - parIndexFrom
                    If runColor <> txtRText.Font.Color.RGB Or _
                    BooFont(0) <> txtRText.Font.Bold Or _
                    BooFont(1) <> txtRText.Font.Italic Or _
                    BooFont(2) <> txtRText.Font.Underline Then Return iIndex - parIndexFrom

                    If txtRText.Text = vbCr Or txtRText.Text = vbTab Then
                        parText.Characters(iIndex, 1).Font.Name = "Times New Roman"
                        Return iIndex - parIndexFrom
                    End If

                    iIndex = iIndex + 1
                End While

            ' Every Khek name maps to one of two targets, so a switch between two Khek fonts with
            ' the same target does not end the run.
            Case "Khek" ' Prefix in SLength for the Khek Font
                oName = generateFontName(txtRText.Font.Name)
                iIndex = iIndex + 1
                While iIndex <= lTextLength
                    txtRText = parText.Characters(iIndex, 1)
                    If txtRText.Text = vbCrLf Or txtRText.Text = vbTab Then Return iIndex - parIndexFrom
                    If oName <> generateFontName(txtRText.Font.Name) Then Return iIndex - parIndexFrom
                    If Left(txtRText.Font.Name, 4) <> "Khek" Then Return iIndex - parIndexFrom
                    If runColor <> txtRText.Font.Color.RGB Or _
                    BooFont(0) <> txtRText.Font.Bold Or _
                    BooFont(1) <> txtRText.Font.Italic Or _
                    BooFont(2) <> txtRText.Font.Underline Then Return iIndex - parIndexFrom

                    If txtRText.Text = vbCr Or txtRText.Text = vbTab Then
                        parText.Characters(iIndex, 1).Font.Name = "Times New Roman"
                        Return iIndex - parIndexFrom
                    End If

                    iIndex = iIndex + 1
                End While
            ' Left returns the whole name when it has fewer than four characters, so the
            ' three-character names FK1 and FK2 match exactly.
            Case "FK1", "FK2", "ABCT", "ABCH", "ABCF" ' FK1, FK2, ABCTEXT, ABCHEAD and ABCFANC
                ' Each of these fonts has its own table, so the run keeps to the one font name.
                oName = txtRText.Font.Name
                iIndex = iIndex + 1
                While iIndex <= lTextLength
                    txtRText = parText.Characters(iIndex, 1)
                    If txtRText.Text = vbCrLf Or txtRText.Text = vbTab Then Return iIndex - parIndexFrom
                    If txtRText.Font.Name <> oName Then Return iIndex - parIndexFrom
                    If runColor <> txtRText.Font.Color.RGB Or _
                    BooFont(0) <> txtRText.Font.Bold Or _
                    BooFont(1) <> txtRText.Font.Italic Or _
                    BooFont(2) <> txtRText.Font.Underline Then Return iIndex - parIndexFrom

                    If txtRText.Text = vbCr Or txtRText.Text = vbTab Then
                        parText.Characters(iIndex, 1).Font.Name = "Times New Roman"
                        Return iIndex - parIndexFrom
                    End If

                    iIndex = iIndex + 1
                End While
            ' For fonts outside these families no scan happens and the rest of the range is one
            ' run.
            Case Else
        End Select

        ' SENTENCE
        Return parText.Length - parIndexFrom + 1
    End Function

    '____________________________________________________________________
    Public Function generateFontName(ByVal pfontname As String) As String
        System.Windows.Forms.Application.DoEvents()
        If Terminate Then Exit Function
        ' Exact names are tested first because they are shorter than the four characters Substring
        ' takes below.
        If pfontname = "FK1" Then Return "Khmer Chrieng1"
        If pfontname = "FK2" Then Return "Khmer Mool1"
        ' A name shorter than 4 characters throws here. A "LIMO" or "ABC-" name with no matching
        ' suffix falls out of the If and returns Nothing.
        Dim oFontNameHead As String = pfontname.Substring(0, 4).ToUpper
        If oFontNameHead = "LIMO" Then
            ' Takes the seventh character, for example "Limon S1" gives S and maps to Khmer
            ' Chrieng1. A name shorter than seven characters throws.
            Dim oFontNameLeg As String = pfontname.Substring(6, 1).ToUpper
            If oFontNameLeg = "F" Or oFontNameLeg = "R" Then Return "Khmer Mool1"
            If oFontNameLeg = "S" Then Return "Khmer Chrieng1"
        ElseIf oFontNameHead = "ABC-" Then
            ' Takes characters five to eight, for example "ABC-TEXT" gives TEXT. A name shorter
            ' than eight characters throws.
            Dim oFontNameLeg As String = pfontname.Substring(4, 4).ToUpper
            If oFontNameLeg = "FANC" Or oFontNameLeg = "HEAD" Then Return "Khmer Mool1"
            If oFontNameLeg = "TEXT" Then Return "Khmer Chrieng1"
        ElseIf oFontNameHead = "KHEK" Then
            Dim oFontNameLeg As String = pfontname.ToUpper
            If oFontNameLeg = "KHEK HUYSAVY" Then Return "Khmer Mool1"
            If oFontNameLeg = "KHEK MOOL" Then Return "Khmer Mool1"
            If oFontNameLeg = "KHEK WAT SANGSER" Then Return "Khmer Mool1"
            If oFontNameLeg = "KHEK ANLONGVILL" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK BATTAMBANG" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK RIEL" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK SAMBOT" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK SAMRETH" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK SANGKER" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK SATTAWAT" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK SOVANNAK" Then Return "Khmer Chrieng1"
            If oFontNameLeg = "KHEK VANNSEREY" Then Return "Khmer Chrieng1"
            ' Any other Khek font is body text.
            Return "Khmer Chrieng1"

        ElseIf oFontNameHead = "ABCT" Then
            Return "Khmer Chrieng1"
        ElseIf oFontNameHead = "ABCH" Or oFontNameHead = "ABCF" Then
            Return "Khmer Mool1"
        Else
            ' Names from unrecognised families keep their font, so in that case the font-name
            ' assignment leaves the run's font as it was.
            Return pfontname
        End If
    End Function

    '____________________________________________________________________
    Public Function generateFontSize(ByVal parText As TextRange) As Single
        If Terminate Then Exit Function
        Dim oFontNameLeg As String = parText.Characters(1, 1).Font.Name
        If oFontNameLeg = "FK1" Or oFontNameLeg = "FK2" Then Return parText.Characters(1, 1).Font.Size * 0.6
        Dim oFontNameHead As String = Left(parText.Characters(1, 1).Font.Name, 4)

        If oFontNameHead = "Limo" Then
            Return parText.Characters(1, 1).Font.Size * 0.5
        ElseIf oFontNameHead = "ABC-" Or oFontNameHead = "ABCH" Or oFontNameHead = "ABCF" Or oFontNameHead = "ABCT" Then
            Return parText.Characters(1, 1).Font.Size * 0.6
        ElseIf oFontNameHead = "Khek" Then
            Return parText.Characters(1, 1).Font.Size
        Else
            Return parText.Characters(1, 1).Font.Size
        End If

    End Function

    '____________________________________________________________________
    Public Function ifKhmerfont(ByVal strfontname As String) As Boolean
        System.Windows.Forms.Application.DoEvents()
        If Terminate Then Exit Function
        Dim strTest As String

        Dim blnReponse As Boolean = False

        Try
            If strfontname = "FK1" Or strfontname = "FK2" Then
                blnReponse = True
                ' Exit Try jumps past the Catch straight to the final Return, so the Substring
                ' calls are skipped.
                Exit Try
            End If

            strTest = strfontname.Substring(0, 4)
            If strTest = "Limo" Or strTest = "ABC-" Or strTest = "Khek" Then
                blnReponse = True
            Else
                ' A name that fails the four-character test and has fewer than seven characters,
                ' such as "Arial", throws here; a Nothing name throws at the first Substring. In
                ' both cases the Catch returns False.
                strTest = strfontname.Substring(0, 7)
                If strTest = "ABCTEXT" Or strTest = "ABCHEAD" Or strTest = "ABCFANC" Then
                    blnReponse = True
                End If
            End If
        Catch ex As Exception
            Return False
        End Try

        Return blnReponse
    End Function

End Module

' Converts the text of every non-empty, non-formula, non-numeric cell in a worksheet's used range
' from one set of fonts to another, run by run, keeping each run's formatting. ConvertRange walks
' the cells with Find and FindNext, uses SLength to cut a cell into runs of uniform font family
' and formatting, hands each run to ShapeModule.getConvertedString, and writes the result back
' through writeToCells and getFormatCells. The module fields arrconverted and i carry the current
' converted result and character position between these methods. GenerateFontName and GenerateSize
' map a font name's prefix to a target font name and a scaled size.
Imports office = Microsoft.Office.Interop.Excel
Imports ZenbeLio

Module RangeModule
	''' <summary>
	''' Returns the number of used-range cells counted for the progress bar, and advances
	''' form1.progBar by that same number. Any exception is swallowed, so the function then returns
	''' the Integer default of 0.
	''' </summary>
	Public Function ConvertRange(ByRef sheet As office.Worksheet) As Integer
		Try

			Dim r As office.Range
			Dim address As String
			Dim charCode, Length, cellsCounted As Integer
			cellsCounted = 0
			' Finds the first cell with any value, searching by columns. Its address is kept so
			' the FindNext loop can stop when the search wraps back to it.
			r = sheet.Range(sheet.UsedRange.Address).Find("*", , office.XlFindLookIn.xlValues, office.XlLookAt.xlWhole, office.XlSearchOrder.xlByColumns, office.XlSearchDirection.xlNext, False, , True)

			If Not r Is Nothing Then
				address = r.Address
				Do
					If Not r.Text Is Nothing Then
						' Skips cells whose text is a single space, cells holding a formula and
						' cells whose value is numeric, so only literal text is converted.
						If r.Text <> " " AndAlso r.HasFormula = False AndAlso IsNumeric(r.Value) = False Then
							'character identifier
							Try
								' First pass: a double quote (code 34) or apostrophe (code 39) in
								' a font that IsKhmerFont accepts is moved to Times New Roman, so
								' the second pass sees it with that font.
								For i = 1 To r.Characters.Count
									charCode = AscW(r.Characters(i, 1).Text)
									If IsKhmerFont(CStr(r.Characters(i, 1).Font.Name)) And ((charCode = 34) Or (charCode = 39)) Then
										r.Characters(i, 1).Font.Name = "Times New Roman"
									End If
								Next
								Dim charCodeText As String
								' The bound is read again on each pass, so runs that a longer
								' converted run pushed further on are still reached.
								i = 1
								Do While i <= r.Characters.Count
									' AscW gives an Integer, which is stored as text so that its
									' digit count can be tested. For example, code 65 becomes
									' "65", two digits.
									charCodeText = AscW(r.Characters(i, 1).Text)

									' A character is converted only when its code does not have
									' exactly four decimal digits and its font passes IsKhmerFont.
									' A code such as 1000 or 9999 is left as it is, and so is a
									' character in another font.
									If charCodeText.Length <> 4 AndAlso IsKhmerFont((r.Characters(i, 1).Font.Name)) Then
										System.Windows.Forms.Application.DoEvents()
										' SLength gives the run's length from i. For example, if
										' characters 3 to 7 share font family and formatting and
										' character 8 differs, Length is 5.
										Length = SLength(r, i)
										' Gives the whole run the size of its first character, so
										' the run's Font.Size read on the next line is a single
										' value.
										r.Characters(i, Length).Font.Size = r.Characters(i, 1).Font.Size
										' The converted result is kept in the module field so that
										' getFormatCells can read its length. Index 0 is the new
										' text, index 1 the font name and index 2 the size, as
										' writeToCells uses them.
										arrconverted = ShapeModule.getConvertedString(r.Characters(i, Length).Text, CStr(r.Characters(i, Length).Font.Name), CDbl(r.Characters(i, Length).Font.Size))

										Try
											' A failure while writing one run is ignored. Position
											' i still moves on by the converted length below.
											writeToCells(r, arrconverted, i, Length)
										Catch ex As Exception
										End Try
										' The converted text can differ in length from the run it
										' replaced, so i moves to its last character and the step
										' below moves past it. If the converted text is empty, i goes
										' back one and the step lands on the same position again,
										' which now holds the character that followed the removed
										' run.
										i += arrconverted(0).Length - 1

									End If
									i += 1
								Loop
							Catch ex As Exception

							End Try
						End If
						' Moves to the next matching cell after r within the used range; Find and
						' FindNext wrap around at the end.
						r = sheet.Range(sheet.UsedRange.Address).FindNext(r)
					End If
					cellsCounted += 1
					' The bar moves one step for each cell visited, whether or not that cell was
					' converted.
					form1.progBar.Value += 1
				Loop While Not r.Address = address And Not r Is Nothing
				Erase arrconverted
			End If
			Dim remain As Integer
			' Used-range cells that Find never visited, empty ones for example, are added in one
			' step, so the bar ends advanced by the used range's full cell count. For example, 50
			' cells with 12 found add 38 here.
			remain = sheet.UsedRange.Count - cellsCounted
			If remain > 0 Then
				cellsCounted = sheet.UsedRange.Count
				form1.progBar.Value += remain
			End If

			r = Nothing
			Return cellsCounted
		Catch ex As Exception

		End Try
	End Function
	''' <summary>
	''' Replaces characters i to i+length-1 of the cell with arr(0), then formats the new text. Its
	''' span is measured by arr(0).Length, not by the old length.
	''' </summary>
	Private Sub writeToCells(ByRef r As office.Range, ByRef arr() As String, Optional ByRef i As Integer = 0, Optional ByRef length As Integer = 1)
		Try
			System.Windows.Forms.Application.DoEvents()
			' Writing the text first shifts everything after the run; the font calls below then
			' address the new text's own span.
			r.Characters(i, length).Text = arr(0)

			' Empty converted text only deletes the run, and there is no span left to format.
			If arr(0) <> "" Then
				r.Characters(i, arr(0).Length).Font.Name = arr(1)
				r.Characters(i, arr(0).Length).Font.Size = arr(2)
				getFormatCells(r, arr, i, length)
			End If

		Catch ex As Exception
			' Rethrows with the message only, so the caller's Catch sees a plain Exception.
			Throw New Exception(ex.Message)
		End Try
	End Sub
	''' <summary>
	''' Measures the span with the module field arrconverted, not the arr parameter. The two are the
	''' same array when reached from ConvertRange through writeToCells, so the field must hold the
	''' current result before this is called.
	''' </summary>
	Private Sub getFormatCells(ByRef r As office.Range, ByRef arr() As String, Optional ByVal i As Integer = 0, Optional ByVal length As Integer = 1)
		Try
			Dim ci As Integer
			' The colour index is read before the bold, italic and underline steps and written
			' back only when it is positive, so negative constants are never written.
			ci = r.Characters(i, arrconverted(0).Length).Font.ColorIndex
			If r.Characters(i, arrconverted(0).Length).Font.Bold = True Then
				r.Characters(i, arrconverted(0).Length).Font.Bold = True
			End If
			If r.Characters(i, arrconverted(0).Length).Font.Italic = True Then
				r.Characters(i, arrconverted(0).Length).Font.Italic = True
			End If
			' An Underline value of 2 leads to Underline being set to True on the span.
			If r.Characters(i, arrconverted(0).Length).Font.Underline = 2 Then
				r.Characters(i, arrconverted(0).Length).Font.Underline = True
			End If
			If ci > 0 Then
				r.Characters(i, arrconverted(0).Length).Font.ColorIndex = ci
			End If
		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try
	End Sub
	''' <summary>
	''' Maps a font name to a target name by its first three characters, and for some families by a
	''' later fixed slice. For example, "Khek Riel" gives "Khmer Chrieng1" and "Khek Mool" gives
	''' "Khmer Mool1".
	''' </summary>
	Public Function GenerateFontName(ByVal parFontName As String) As String
		System.Windows.Forms.Application.DoEvents()
		Try
			Dim fontType As String
			' A name shorter than three characters makes Substring throw, which reaches the caller
			' as a new Exception.
			fontType = parFontName.Substring(0, 3)

			If fontType = "Lim" Then 'lim sense type
				Dim fontFace As String
				' For the "Lim" family the seventh character chooses the target font: R or F gives
				' Khmer Mool1 and S gives Khmer Chrieng1. Any other letter falls through to the
				' empty result at the end.
				fontFace = parFontName.Substring(6, 1)

				If fontFace = "R" Or fontFace = "F" Then
					Return "Khmer Mool1"
				ElseIf fontFace = "S" Then
					Return "Khmer Chrieng1"
				End If
			ElseIf fontType = "ABC" Then
				Dim fontFace As String
				' For "ABC" the four characters from index 4 decide. For example, a name whose
				' characters 5 to 8 are "TEXT" gives Khmer Chrieng1.
				fontFace = parFontName.Substring(4, 4)

				If fontFace = "FANC" Or fontFace = "HEAD" Then
					Return "Khmer Mool1"
				ElseIf fontFace = "TEXT" Then
					Return "Khmer Chrieng1"
				End If
			ElseIf fontType = "Khe" Then
				If parFontName = "Khek Huysavy" Or parFontName = "Khek Mool" Or parFontName = "Khek Wat Sangker" Then
					Return "Khmer Mool1"
				ElseIf parFontName = "Khek Anlongvill" Or parFontName = "Khek Battambang" Or parFontName = "Khek Riel" Or parFontName = "Khek Sambot" Or parFontName = "Khek Samreth" Or parFontName = "Khek Sangker" Or parFontName = "Khek Sattawat" Or parFontName = "Khek Sovannak" Or parFontName = "Khek Vannserey" Then
					Return "Khmer Chrieng1"
				End If

			ElseIf fontType = "FK1" Or fontType = "Bha" Or fontType = "APS" Or fontType = "NOR" Or fontType = "VOR" Then
				Return "Khmer Chrieng1"
			ElseIf fontType = "FK2" Or fontType = "Shi" Then
				Return "Khmer Mool1"
			Else
				' A prefix outside every known family returns the name unchanged, but a known
				' prefix with an unmatched name reaches the "" below.
				Return parFontName
			End If

		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try
		Return ""
	End Function
	''' <summary>
	''' Scales the size by the family's factor, with 8 as the floor. For example, a "Lim" font at 20
	''' gives 10, at 12 gives 6 and so 8, and an "ABC" font at 20 gives 12. Unknown families keep
	''' their size.
	''' </summary>
	Public Function GenerateSize(ByVal parFontName As String, ByVal parSize As Double) As Double
		System.Windows.Forms.Application.DoEvents()
		Try
			Dim fontType As String
			fontType = parFontName.Substring(0, 3)
			If fontType = "Lim" Then 'lim sense type
				If parSize * 0.5 < 8 Then
					Return 8
				Else
					Return parSize * 0.5
				End If

			ElseIf fontType = "ABC" OrElse fontType = "Bha" OrElse fontType = "Shi" Then
				If parSize * 0.6 < 8 Then
					Return 8
				Else
					Return parSize * 0.6
				End If

			ElseIf fontType = "FK1" OrElse fontType = "FK2" OrElse fontType = "APS" OrElse fontType = "NOR" OrElse fontType = "VOR" Then

				If parSize * 0.5 < 8 Then
					Return 8
				Else
					Return parSize * 0.5
				End If
			Else
				Return parSize
			End If
		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try
	End Function
	''' <summary>
	''' Counts how many characters from parIndexFrom form one run. A run continues while each next
	''' character maps to the same GenerateFontName result, keeps the first character's colour,
	''' bold, italic and underline, and keeps the family's name prefix. parText is late-bound, so
	''' any object with a Characters member is accepted.
	''' </summary>
	Public Function SLength(ByVal parText As Object, ByVal parIndexFrom As Integer) As Integer
		Dim s As String = String.Empty
		Dim startfrom As Integer
		Dim ch As office.Characters
		Dim length As Integer
		Dim parcolor As Integer
		Dim parAllFormat(5) As Microsoft.Office.Core.MsoTriState
		Try
			parcolor = CInt(parText.Characters(parIndexFrom, 1).Font.Color)
			parAllFormat(0) = CInt(parText.Characters(parIndexFrom, 1).Font.Bold)
			parAllFormat(1) = CInt(parText.Characters(parIndexFrom, 1).Font.Italic)
			parAllFormat(2) = CInt(parText.Characters(parIndexFrom, 1).Font.Underline)
			Dim segfont As String
			startfrom = parIndexFrom
			' A start at the last character is a run of 1, without reading its font.
			If startfrom = parText.Characters.Count Then
				Return 1
			Else
				ch = parText.Characters(startfrom, 1)
				Dim substring As String
				' Every branch below has the same loop and differs only in the prefix it checks. A
				' first font with no matching prefix skips all loops and takes the rest of the
				' text as one run.
				substring = ch.Font.Name.Substring(0, 3).ToString
				If substring = "Lim" Then 'lim sense type
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								' The run ends just before the first differing character. For
								' example, a start at 3 with a difference at 6 gives 6 - 3 = 3.
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom

								Return Length
							ElseIf ch.Font.Name.Substring(0, 5) <> "Limon" Then
								Length = startfrom - parIndexFrom

								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop
					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "ABC" Then 'ABC sense type
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 3) <> "ABC" Then

								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop
					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "Khe" Then 'khek
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 4) <> "Khek" Then

								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop


					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "FK1" Then
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 3) <> "FK1" Then
								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop

					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "FK2" Then
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 3) <> "FK2" Then
								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop

					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "Bha" Then
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 4) <> "Bhat" Then
								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop

					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "Shi" Then
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 4) <> "Shie" Then
								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop

					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "APS" Then
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 4) <> "APSA" Then
								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop

					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "VOR" Then
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 4) <> "VORL" Then
								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop

					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				ElseIf substring = "NOR" Then
					Try
						segfont = GenerateFontName(CStr(ch.Font.Name))
						startfrom += 1
						Do While startfrom <= parText.Characters.Count
							System.Windows.Forms.Application.DoEvents()
							ch = parText.Characters(startfrom, 1)
							If segfont <> GenerateFontName(CStr(ch.Font.Name)) Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf (parcolor <> ch.Font.Color) Or parAllFormat(0) <> ch.Font.Bold Or parAllFormat(1) <> ch.Font.Italic Or parAllFormat(2) <> ch.Font.Underline Then
								Length = startfrom - parIndexFrom
								Return Length
							ElseIf ch.Font.Name.Substring(0, 4) <> "NORL" Then
								Length = startfrom - parIndexFrom
								Return Length
							End If
							startfrom += 1 '(startfrom = startfrom + 1)
						Loop

					Catch ex As Exception
						Throw New Exception(ex.Message)
					End Try
				End If
				' Reached when no character differed, or when the prefix matched no branch. The
				' run then runs to the end: for example, 10 characters from position 3 give 10 - 3
				' + 1 = 8.
				Length = parText.Characters.Count - parIndexFrom + 1
				Return Length
			End If
		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try
	End Function
	''' <summary>
	''' Set by ConvertRange for each run, passed to writeToCells and read by getFormatCells. It is
	''' erased after all cells are processed.
	''' </summary>
	Private arrconverted() As String
	''' <summary>
	''' The loops in ConvertRange use this field as their counter, because a name already in
	''' scope is reused and not declared again.
	''' </summary>
	Private i As Integer
End Module

Imports System.IO
''' <summary>
''' Maps character types onto the rows and columns of the terminator graph. Values 0 to 9 index
''' the 10 x 10 table, and SIZE is the row length used when the table is loaded.
''' </summary>
Public Class TerminatorGraphInfo

	Public Shared SIZE As Byte = 10
	Public Shared C As Byte = 0
	Public Shared CS As Byte = 1
	Public Shared WV As Byte = 2
	Public Shared NV As Byte = 3
	Public Shared SV As Byte = 4
	Public Shared EV As Byte = 5
	Public Shared WSS As Byte = 6
	Public Shared ESS As Byte = 7
	Public Shared SSS As Byte = 8
	Public Shared VS As Byte = 9
	''' <summary>
	''' TERM lies outside the table on purpose. Types mapped to it are never looked up and
	''' always end a syllable.
	''' </summary>
	Public Shared TERM As Byte = 10
End Class

''' <summary>
''' NormalizationEngine performs the normalization of the TALRITEC unicode character
''' in the right collation order.
''' </summary>
Public Class NormalizationEngine

	''' <summary>
	''' Indexed 0 to 9 on both sides. True means a character of the row type may be followed by
	''' one of the column type within the same syllable.
	''' </summary>
	Private terminatorGraph(9, 9) As Boolean
	''' <summary>
	''' Shared, so the path is fixed from the current directory at the first construction, and
	''' every later instance reuses it.
	''' </summary>
	Private Shared terminatorFile As String = ""
	Private eng As Engine
	''' <summary>
	''' Indexed by the KhmerTypeset code, so only codes 0 to 20 are accepted. Entries not set in
	''' initializeTypeMapping keep 0, the value of C.
	''' </summary>
	Private typeMap(20) As Byte

	''' <summary>
	''' Constructor method which has a job to initialize TerminatorGraph data object
	''' and a Engine object
	''' </summary>
	Public Sub New()

		' Every failure reaches the caller as a plain System.Exception carrying only the
		' message; the original exception type is not kept.
		Try
			'  set terminatorGraphfile path
			If terminatorFile = "" Then
				terminatorFile = Environment.CurrentDirectory + "\data\terminatorGraph.dat"
			End If

			' initialization terminator graph table
			Call initialTerminatorGraph(terminatorFile)

			' initialization reader engine
			eng = New Engine

			Call initializeTypeMapping()
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Normalize a TALRITEC string by rearranging the sequence
	''' </summary>
	''' <param name="str">the TALRITEC input string which will be called</param>
	''' <returns>Return a TALRITEC string collated in correct order</returns>
	Public Function Normalize(ByVal str As String) As String
		Dim combinationArray() As UnicodeWithType
		Dim size, i As Integer
		Dim collatedStr As String = ""
		Dim uniTypeCol As Microsoft.VisualBasic.Collection
		' Collection items start at 1. An empty input gives a count of 0, skips the loop and
		' returns "".
		i = 1
		ReDim combinationArray(CollationBufferInfo.SIZE - 1)

		Try
			uniTypeCol = eng.convertStrToUniWithType(str)
			size = uniTypeCol.Count

			While i <= size
				' DetectCombination moves i past the syllable it read. The Else branch is
				' reached only when a syllable ended just before the last character.
				If i <> size Then

					' Get next unicode syllable
					combinationArray = DetectCombination(uniTypeCol, i, terminatorGraph)

					' Auto reform unicode syllabe
					collatedStr += reformCombination(combinationArray)

				Else	' which is last character of string
					' A trailing subscript standing alone still gets COEUNG in front of it,
					' the same way reformCombination writes subscripts.
					Dim type As Byte = CType(uniTypeCol.Item(i), UnicodeWithType).type
					If type = KhmerTypeset.EAST_SUBSCRIPT OrElse type = KhmerTypeset.SOUTH_SUBSCRIPT _
						 OrElse type = KhmerTypeset.WEST_SUBSCRIPT Then
						collatedStr += ChrW(KhmerCharacterSet.COEUNG)
					End If
					collatedStr += ChrW(CType(uniTypeCol.Item(i), UnicodeWithType).code)
					i += 1
				End If
			End While
			uniTypeCol = Nothing

			Normalize = collatedStr
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' return array that contain the unicode syllable and its type
	''' to reform the right collation again.
	''' </summary>
	''' <param name="unicodeTypes">Collection Object that contain the colleciton of unicode char. and
	''' of its type</param>
	''' <param name="index">index of the unicode string in the collection</param>
	''' <param name="terminatorGraph">table use to find the terminator
	''' </param>
	''' <returns>Returns the array of UnicodeWithType</returns>
	Private Function DetectCombination(ByVal unicodeTypes As Microsoft.VisualBasic.Collection, ByRef index As Integer, _
																	ByVal terminatorGraph(,) As Boolean) As UnicodeWithType()
		Dim state As Boolean = True
		' A fresh buffer per call, so slots never carry over from the previous syllable.
		Dim combinationArray(CollationBufferInfo.SIZE - 1) As UnicodeWithType
		Dim collectionLen As Integer
		Dim currentUniType As UnicodeWithType


		' Get the length of the collection and keep the iterator
		' outside the loop
		collectionLen = unicodeTypes.Count

		Try
			Do
				currentUniType = CType(unicodeTypes.Item(index), UnicodeWithType)

				' There is no next character to look ahead to. If the slot is taken, index
				' stays on it, so Normalize picks it up as its own last character.
				If index = collectionLen Then	'This is the last character
					If fillBuffer(currentUniType, combinationArray) Then
						index += 1
					End If
					state = False
				Else
					' The first character always fits the empty buffer, so each call consumes
					' at least one character and Normalize cannot stall. When a slot is
					' already taken, index is not advanced and that character starts the next
					' syllable.
					If fillBuffer(currentUniType, combinationArray) Then
						If isTerminator(terminatorGraph, currentUniType, CType(unicodeTypes.Item(index + 1), UnicodeWithType)) Then
							state = False
						Else
							state = True
						End If
						index += 1
					Else
						state = False
					End If
				End If
			Loop Until index > collectionLen Or state = False

			Return combinationArray

		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Takes in syllable array of Unicode object of Unicode and type and
	''' return the string that is reformed into the correct collation
	''' </summary>
	''' <param name="buffer">Unicode syllable array</param>
	''' <returns>Return the correct collation of unicode character</returns>
	Private Function reformCombination(ByVal buffer() As UnicodeWithType) As String
		Dim reformStr As String

		Try
			'reform character Ka
			If Not buffer(CollationBufferInfo.CONSONANT) Is Nothing Then
				' With no consonant, reformStr starts as Nothing. VB concatenation treats
				' Nothing as "", so the appends below still work.
				reformStr = ChrW(buffer(CollationBufferInfo.CONSONANT).code)
			End If

			'reform character subscript1
			If Not buffer(CollationBufferInfo.SUB_SCRIPT1) Is Nothing Then
				reformStr += ChrW(KhmerCharacterSet.COEUNG) + ChrW(buffer(CollationBufferInfo.SUB_SCRIPT1).code)
			End If

			'reform character subscript2
			If Not buffer(CollationBufferInfo.SUB_SCRIPT2) Is Nothing Then
				reformStr += ChrW(KhmerCharacterSet.COEUNG) + ChrW(buffer(CollationBufferInfo.SUB_SCRIPT2).code)
			End If

			'reform character shifter
			If Not buffer(CollationBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
				reformStr += ChrW(buffer(CollationBufferInfo.CONSONANT_SHIFTER).code)
			End If

			'reform vowel character
			If Not buffer(CollationBufferInfo.VOWEL) Is Nothing Then
				reformStr += ChrW(buffer(CollationBufferInfo.VOWEL).code)
			End If

			'reform various character
			If Not buffer(CollationBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
				reformStr += ChrW(buffer(CollationBufferInfo.VARIOUS_SIGN_1).code)
				' Slot 2 is only ever filled after slot 1, so checking it inside this branch
				' loses nothing.
				If Not buffer(CollationBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
					reformStr += ChrW(buffer(CollationBufferInfo.VARIOUS_SIGN_2).code)
				End If
			End If

			'reform others character
			If Not buffer(CollationBufferInfo.OTHERS) Is Nothing Then
				reformStr += ChrW(buffer(CollationBufferInfo.OTHERS).code)
			End If

			Return reformStr
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill character an array depending on the type
	''' </summary>
	''' <param name="uniType">The object with unicode and its type</param>
	''' <param name="buffer">the array of the unicodes syllable</param>
	''' <returns>Return true if buffer has been filled</returns>
	Private Function fillBuffer(ByVal uniType As UnicodeWithType, ByVal buffer() As UnicodeWithType) As Boolean
		Dim state As Boolean
		Try

			' All four vowel positions share the single VOWEL slot, so a second vowel of any
			' position ends the syllable.
			Select Case uniType.type
				Case KhmerTypeset.CONSONANT
					state = fillConsonant(buffer, uniType)
				Case KhmerTypeset.CONSONANT_SHIFTER
					state = fillConsonantShifter(buffer, uniType)
				Case KhmerTypeset.WEST_VOWEL
					state = fillVowel(buffer, uniType)
				Case KhmerTypeset.EAST_VOWEL
					state = fillVowel(buffer, uniType)
				Case KhmerTypeset.NORTH_VOWEL
					state = fillVowel(buffer, uniType)
				Case KhmerTypeset.SOUTH_VOWEL
					state = fillVowel(buffer, uniType)
				Case KhmerTypeset.EAST_SUBSCRIPT
					state = fillEastSubscript(buffer, uniType)
				Case KhmerTypeset.SOUTH_SUBSCRIPT
					state = fillSouthSubscript(buffer, uniType)
				Case KhmerTypeset.WEST_SUBSCRIPT
					state = fillWestSubscript(buffer, uniType)
				Case KhmerTypeset.VARIOUS_SIGN
					state = fillVariousSign(buffer, uniType)
				Case Else
					state = fillOthers(buffer, uniType)
			End Select

			Return state
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Mapped the type to terminatorGraph type table
	''' </summary>
	''' <param name="type">a type unicode char</param>
	''' <returns>the mapped type</returns>
	Private Function typeMapping(ByVal type As Byte) As Byte
		Try
			' A type code above 20 throws an index error, which is rethrown as a plain
			' exception.
			Return typeMap(type)
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Init a mapped type of each of Khmer Script type to TerminatorTable type
	''' </summary>
	Private Sub initializeTypeMapping()
		Try
			' Any type not listed here maps to 0 and is treated as a consonant by the graph.
			typeMap(KhmerTypeset.CONSONANT) = TerminatorGraphInfo.C
			typeMap(KhmerTypeset.CONSONANT_SHIFTER) = TerminatorGraphInfo.CS
			typeMap(KhmerTypeset.EAST_SUBSCRIPT) = TerminatorGraphInfo.ESS
			typeMap(KhmerTypeset.SOUTH_SUBSCRIPT) = TerminatorGraphInfo.SSS
			typeMap(KhmerTypeset.WEST_SUBSCRIPT) = TerminatorGraphInfo.WSS
			typeMap(KhmerTypeset.NORTH_VOWEL) = TerminatorGraphInfo.NV
			typeMap(KhmerTypeset.SOUTH_VOWEL) = TerminatorGraphInfo.SV
			typeMap(KhmerTypeset.EAST_VOWEL) = TerminatorGraphInfo.EV
			typeMap(KhmerTypeset.WEST_VOWEL) = TerminatorGraphInfo.WV
			typeMap(KhmerTypeset.VARIOUS_SIGN) = TerminatorGraphInfo.VS
			' Both map to TERM, so such characters always form a syllable of their own.
			typeMap(KhmerTypeset.INDEPENDENT_SCRIPT) = TerminatorGraphInfo.TERM
			typeMap(KhmerTypeset.OTHERS) = TerminatorGraphInfo.TERM

		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Find out if the terminator check to see the end state
	''' </summary>
	''' <param name="terminatorGraph">array that contains the terminator</param>
	''' <param name="currentState">type of the current output</param>
	''' <param name="nextChar">the next input char</param>
	''' <returns>Return true if it is a terminator 
	''' otherwise return false</returns>
	Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, _
																	ByVal currentState As UnicodeWithType, _
																	ByVal nextChar As UnicodeWithType) _
																	As Boolean
		Dim i As Byte
		Dim j As Byte
		Try
			i = typeMapping(currentState.type)
			j = typeMapping(nextChar.type)

			' TERM (10) is outside the 0 to 9 graph and must be tested before indexing. Either
			' side being TERM ends the syllable.
			If (i = TerminatorGraphInfo.TERM) OrElse (j = TerminatorGraphInfo.TERM) Then
				Return True
			Else
				' The graph stores allowed continuations, so a true entry means "not a
				' terminator".
				If terminatorGraph(i, j) Then
					Return False
				Else
					Return True
				End If
			End If

		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' fillConsonant in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillConsonant(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean

		Try
			If buffer(CollationBufferInfo.CONSONANT) Is Nothing Then
				buffer(CollationBufferInfo.CONSONANT) = unitype
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill consonant subscript in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillConsonantShifter(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean
		Try
			If buffer(CollationBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
				buffer(CollationBufferInfo.CONSONANT_SHIFTER) = unitype
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill vowel in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillVowel(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean

		Try
			If buffer(CollationBufferInfo.VOWEL) Is Nothing Then
				buffer(CollationBufferInfo.VOWEL) = unitype
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill other character in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillOthers(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean

		Try
			If buffer(CollationBufferInfo.OTHERS) Is Nothing Then
				buffer(CollationBufferInfo.OTHERS) = unitype
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill various sign in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillVariousSign(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean

		Try
			' Two slots are available; a third various sign is refused and ends the syllable.
			If Not buffer(CollationBufferInfo.VARIOUS_SIGN_1) Is Nothing _
				 And Not buffer(CollationBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
				Return False
			Else
				If buffer(CollationBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
					buffer(CollationBufferInfo.VARIOUS_SIGN_1) = unitype
				Else
					buffer(CollationBufferInfo.VARIOUS_SIGN_2) = unitype
				End If
			End If
			Return True
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill east subscript in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillEastSubscript(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean
		Try

			' An east subscript takes the first free of the two slots. South uses only slot 1
			' and west only slot 2, so south is always written before west.
			If Not buffer(CollationBufferInfo.SUB_SCRIPT1) Is Nothing _
				And Not buffer(CollationBufferInfo.SUB_SCRIPT2) Is Nothing Then
				Return False
			Else
				If buffer(CollationBufferInfo.SUB_SCRIPT1) Is Nothing Then
					buffer(CollationBufferInfo.SUB_SCRIPT1) = unitype
				Else
					buffer(CollationBufferInfo.SUB_SCRIPT2) = unitype
				End If
			End If
			Return True
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill south subscript in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillSouthSubscript(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean
		Try

			If buffer(CollationBufferInfo.SUB_SCRIPT1) Is Nothing Then
				buffer(CollationBufferInfo.SUB_SCRIPT1) = unitype
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Fill west subscript in the correct position of the buffer
	''' </summary>
	''' <param name="buffer">buffer that cotain the unicode syllable</param>
	''' <param name="unitype">Unicode with type object</param>
	''' <returns>Return true if it can fill in the buffer 
	''' Otherwise return false</returns>
	Private Function fillWestSubscript(ByRef buffer() As UnicodeWithType, ByVal unitype As UnicodeWithType) As Boolean
		Try

			If buffer(CollationBufferInfo.SUB_SCRIPT2) Is Nothing Then
				buffer(CollationBufferInfo.SUB_SCRIPT2) = unitype
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Populate TerminatorGraph table
	''' </summary>
	''' <param name="filename">filename </param>
	Private Sub initialTerminatorGraph(ByVal filename As String)
		Dim line As String
		Dim i As Integer = 0
		Dim j As Integer = 0
		Dim strRead As StreamReader

		Try
			If checkHeader(filename) Then
				strRead = File.OpenText(filename)
				line = ""

				Do
					line = strRead.ReadLine()

					' In VB, Nothing compares equal to "", so the final Nothing from ReadLine
					' skips the body. The comment test is made before trimming.
					If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
						line = Trim(line)
						' Each row holds 10 single-character values at offsets 0, 2, ... 18.
						' For example, "1 0 0 1 0 0 0 0 0 0" gives True, False, False, True
						' and then False. A line shorter than 19 characters or a non-numeric
						' value throws.
						For j = 0 To TerminatorGraphInfo.SIZE - 1
							terminatorGraph(i, j) = CBool(line.Substring(j * 2, 1))
						Next j
						' Only data lines count as rows; an eleventh data row exceeds the
						' table bound and throws.
						i += 1
					End If
				Loop Until line Is Nothing

				strRead.Close()
			Else
				Throw New System.Exception("NOT TALRITEC FILE : The file < " + filename + _
															"> might have been changed. Please check again!!!")
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Sub

	' check header file
	' the objective is to check if the file is NOT TALRITEC FILE
	Public Function checkHeader(ByVal fileName As String) As Boolean
		Dim line As String = ""
		Try
			Dim str As StreamReader = File.OpenText(fileName)

			' The signature may sit on any line, not only the first. The loop ends either on a
			' match or at end of file.
			Do
				line = str.ReadLine()
				If line <> Nothing AndAlso line <> "" _
					 AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
					Exit Do
				End If
			Loop Until line Is Nothing
			str.Close()

			' Repeated because the loop exits the same way on a match and at end of file.
			If line <> Nothing AndAlso line <> "" _
				 AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
				Return True
			End If
			Return False
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function
End Class

''' <summary>
''' Holding unicode with its type
''' </summary>
Public Class UnicodeWithType
	''' <summary>
	''' Pairs a character code with its KhmerTypeset type.
	''' </summary>
	Dim c As Integer
	Dim t As Byte

	''' <summary>
	''' Constructor object
	''' </summary>
	''' <param name="code">unicode value</param>
	''' <param name="type">unicode type</param>
	Public Sub New(ByVal code As Integer, ByVal type As Byte)
		c = code
		t = type
	End Sub

	''' <summary>
	''' Setter and Getter for Unicode attribute
	''' </summary>
	Public Property code() As Integer
		Get
			Return c
		End Get
		Set(ByVal Value As Integer)
			c = Value
		End Set
	End Property

	''' <summary>
	''' Setter and Getter for Type attribute
	''' </summary>
	Public Property type() As Byte
		Get
			Return t
		End Get
		Set(ByVal Value As Byte)
			t = Value
		End Set
	End Property
End Class

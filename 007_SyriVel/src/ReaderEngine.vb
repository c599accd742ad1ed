Imports System.IO
''' <summary>
''' Khmer Character Set Reader setting data in object which match each
''' unicode character with type and sorting order
''' </summary>
Public Class ReaderEngine
	'Data object refer unicode character with its sorting order in database
	Protected dico As DictData

	Const asteriskCode As Integer = 42

	'Initialize data field from the database
	''' <summary>
	''' The constructor of ReaderEngine which read data from the physical file
	''' and initialize the dictionary
	''' </summary>
	''' <param name="fileName">The physical file name which will be read data from</param>
	Public Sub New(ByVal fileName As String)
		Dim line As String = ""
		dico = New DictData
		Dim key, index As Integer
		Dim lineCounter As Integer = 0
		index = 0
		Dim str As StreamReader
		Dim type As Byte = 0
		Dim line_nb As Integer = 1

		Try
			If checkHeader(fileName) Then
				str = File.OpenText(fileName)

				line = ""
				Do
					line = str.ReadLine()
					' Nothing equals "" here, so the end-of-file Nothing skips the body.
					If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
						line = Trim(line)

						' A data line starts with four hex digits, then one separator, then
						' one hex type digit; the rest is ignored. For example, "17B6 4"
						' stores 6070 with type 4.
						index = CInt("&H" + line.Substring(0, 4))
						type = CByte("&H" + line.Substring(5, 1))
						dico.Add(index, type)
					End If
					line_nb += 1

				Loop Until line Is Nothing
				str.Close()
			Else
				Throw New System.Exception("NOT TALRITEC FILE : The file < " + fileName + _
															"> might have been changed. Please check again!!!")
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Sub

	Public Function getUnicodeType(ByVal index As Integer) As Byte
		Try
			' Codes below 0x1780 are OTHERS without a lookup. Codes at or above it that are
			' absent from the file are OTHERS too.
			If index >= 6016 Then ' 6016 = 0x1780
				If dico.Contains(index) Then
					Return dico.Item(index)
				Else
					'Key "index" is not found in the dictionary; return "others" type
					Return KhmerTypeset.OTHERS
				End If

			Else    ' < 6016
				'Character Unicode is a transparent character, SPACE or TAB
				Return KhmerTypeset.OTHERS
			End If
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	' check header file
	' the objective is to check if the file is NOT TALRITEC FILE
	Public Function checkHeader(ByVal fileName As String) As Boolean
		Dim line As String = ""
		Try
			Dim str As StreamReader = File.OpenText(fileName)

			' Same signature scan as NormalizationEngine.checkHeader; the line may appear
			' anywhere in the file.
			Do
				line = str.ReadLine()
				If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
					Exit Do
				End If
			Loop Until line Is Nothing

			If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
				Return True
			End If
			Return False
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function
End Class

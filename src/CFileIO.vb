Imports System.IO
Public Class CFileIO

	Private m_IO As StreamReader
	Public max_buff As Integer = 32767
	Private m_Filename As String
	Private m_bRead As Boolean
	Private m_bOpen As Boolean

	'ファイル読み込み関連
	Private m_ReadBuff(max_buff) As Char
	Private m_ReadCount As Integer
	Private m_ReadPoint As Integer
	Private m_Loc As Long = 0
	Private m_bEof As Boolean
	''' <summary>
	''' True only right after ReadSplitString ended a token at a comma; every character read by
	''' ReadSplitString or ReadLine resets it to False.
	''' </summary>
	Public Keizoku As Boolean

	Public Sub New()
		max_buff = 32767
		m_bOpen = False
	End Sub
	''' <summary>
	''' The Try absorbs the NullReferenceException raised when no file was ever opened, so
	''' finalization never throws.
	''' </summary>
	Protected Overrides Sub Finalize()
		Try
			m_IO.Close()
		Catch
		End Try
	End Sub
	Public ReadOnly Property Loc() As Long
		Get
			Return m_Loc
		End Get
	End Property
	Public ReadOnly Property Lof() As Long
		Get
			If m_bOpen = False Then Return 0
			Dim fi As FileInfo = New FileInfo(m_Filename)
			Return fi.Length
		End Get
	End Property

	''' <summary>
	''' Opens the file as Shift-JIS and fills the first block at once, so EOF is already True for an
	''' empty file. On an open failure it returns False with EOF set and Loc back at 0. A bAllRead
	''' size stays in max_buff for later files opened by the same instance.
	''' </summary>
	Public Function OpenRead(ByVal Filename As String, Optional ByVal bAllRead As Boolean = False) As Boolean
		Try
			m_IO = New StreamReader(Filename, System.Text.Encoding.GetEncoding("shift-jis"))
		Catch
			m_bOpen = False
			m_bEof = True
			m_Loc = 0
			Return False
		Finally

		End Try
		m_Filename = Filename
		m_bRead = True
		m_bOpen = True
		m_Loc = 0
		m_bEof = False
		If bAllRead = True Then
			Dim fi As FileInfo = New FileInfo(m_Filename)
			If fi.Length > 0 Then max_buff = fi.Length
		End If

		m_ReadPoint = 0
		ReDim m_ReadBuff(max_buff)
		m_ReadCount = m_IO.ReadBlock(m_ReadBuff, 0, max_buff)
		If m_ReadCount = 0 Then
			m_bEof = True
		End If
		Return True
	End Function
	Public Function Close() As Boolean
		Try
			m_IO.Close()
		Catch
			Return False
		Finally
		End Try
		m_Filename = ""
		m_bOpen = False
		m_bEof = False
		m_ReadBuff = Nothing
		Return True
	End Function
	''' <summary>
	''' Returns vbNullChar when closed or at EOF. The refill runs right after the last buffered
	''' character is handed out, so EOF turns True together with the final character rather than on
	''' the following call.
	''' </summary>
	Public Function ReadChar() As Char

		If m_bEof = True Or (m_bOpen = False Or m_bRead = False) Then Return vbNullChar

		ReadChar = m_ReadBuff(m_ReadPoint)
		m_ReadPoint += 1

		m_Loc += 1
		If m_ReadPoint > m_ReadCount - 1 Then
			m_ReadPoint = 0
			m_ReadCount = m_IO.ReadBlock(m_ReadBuff, 0, max_buff)
			If m_ReadCount = 0 Then m_bEof = True

		End If
	End Function
	''' <summary>
	''' Returns the next token. Leading spaces and tabs are skipped, and a later one ends the token.
	''' A comma ends it and sets Keizoku. CR ends it and LF is dropped, so a blank line yields "".
	''' Between double quotes everything but the quote is kept. With Kakko, "(" is kept and ends the
	''' token while ")" is dropped and ends it, so "f(a)" gives "f(" then "a".
	''' </summary>
	Public Function ReadSplitString(Optional ByVal Kakko As Boolean = True, Optional ByVal Comment As Boolean = True) As String
		Dim c As Char
		Dim bQuoted As Boolean
		Dim bNext As Boolean
		Do
			ReadSplitString = ""
			bQuoted = False
			bNext = True
			Do
				If m_bEof Then Exit Do

				c = ReadChar()
				Keizoku = False
				If bQuoted = True Then
					If c = """"c Then
						bQuoted = False
					Else
						ReadSplitString = ReadSplitString & c.ToString
					End If
				Else
					Select Case Asc(c)
						Case Is > 127
							ReadSplitString = ReadSplitString & c.ToString
						Case 10, 13
						Case 32, 9
							If ReadSplitString = "" Then
							Else
								bNext = False
								Exit Do
							End If
						Case 44
							Keizoku = True
							bNext = False
							Exit Do
						Case 34
							bQuoted = True
						Case 40
							ReadSplitString = ReadSplitString & c.ToString
							If Kakko = True Then
								bNext = False
								c = vbCr
							End If
						Case 41
							If Kakko = True Then
								bNext = False
								c = vbCr
							End If
						Case Else
							ReadSplitString = ReadSplitString & c.ToString
					End Select
				End If
			Loop Until c = vbCr

			' With Comment, a token starting with ";" is discarded. If it ended before the line
			' end (bNext False), the rest of that line is skipped as well, and then the outer loop
			' reads the next token.
			If Comment = True And Left(Trim(ReadSplitString), 1) = ";" Then
				If bNext = False Then
					Do
						If m_bEof Then Exit Do
						c = ReadChar()
					Loop Until Asc(c) = 13
				End If
			Else
				GoTo TokenRead
			End If
		Loop Until m_bEof
		' Reached only when EOF arrives while comment tokens are being discarded.
		Return ""
TokenRead:

	End Function
	''' <summary>
	''' Returns the characters up to the next CR, with CR and LF removed. With CRLF endings the LF
	''' is dropped at the start of the following call. Returns "" at EOF.
	''' </summary>
	Public Function ReadLine() As String
		Dim c As Char
		ReadLine = ""
		Do
			If m_bEof Then Exit Do
			c = ReadChar()
			Keizoku = False
			Select Case Asc(c)
				Case 10, 13
					Continue Do
				Case Is > 127
					ReadLine = ReadLine & c.ToString
				Case Else
					ReadLine = ReadLine & c.ToString
			End Select
		Loop Until c = vbCr

	End Function
	Public ReadOnly Property EOF() As Boolean
		Get
			EOF = m_bEof
		End Get
	End Property
	Public ReadOnly Property Filename() As String
		Get
			Filename = m_Filename
		End Get
	End Property

End Class

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Public Class CImageConv
	''' <summary>
	''' GetMimeExt and GetMimeType both fall back to JPEG for any value not listed.
	''' </summary>
	Public Enum eMime
		[JPEG] = 0
		[GIF]
		[PNG]
		[BMP]
		[TIFF]
	End Enum
	Public Enum eディザ
		[ディザなし] = 0
		[パターンディザ]
		[誤差分散]
	End Enum

	''' <summary>
	''' Weights R, G and B as 2:4:1. "/" divides in floating point and the Integer assignment
	''' rounds, so (100, 50, 0) gives 400/7 = 57.14, stored as 57, and white gives 1785/7 = 255.
	''' </summary>
	Public Shared Function RGB2Gray(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As Byte
		Dim c As Integer = ((2 * R) + (4 * G) + B) / 7
		Select Case c
			Case Is < 0
				Return 0
			Case Is > 255
				Return 255
			Case Else
				Return CByte(c)
		End Select
	End Function
#Region "save and conv"
	''' <summary>
	''' Returns a new bitmap and only reads tempImage. Depth 24 returns a clone. Depth 1 gives 1bpp
	''' black and white, 2 and 4 give 4bpp with 4 or 16 grey entries, and anything else gives 8bpp
	''' with 256 greys. GrayMode 3 mixes the pixel's three bytes through RGB2Gray, while 0 to 2 take
	''' the single byte at that offset.
	''' </summary>
	Public Shared Function ConvImage(ByRef tempImage As Bitmap, ByVal Depth As Integer, ByVal Dither As eディザ, ByVal GrayMode As Integer) As Bitmap
		If Depth = 24 Then
			ConvImage = CType(tempImage.Clone, Bitmap)
			Exit Function
		End If

		Dim i As Integer
		Dim imgNew As Bitmap
		Dim dstData As BitmapData
		Dim xCnt As Integer, yCnt As Integer
		Dim yLine As Integer, dstByp As Integer
		Dim dstPtr As IntPtr
		Dim x As Integer, y As Integer, w As Integer, h As Integer
		Dim srcData As BitmapData, srcByp As Integer, srcPtr As IntPtr
		Dim Palette As ColorPalette
		Dim tmp() As Byte

		' Row k of this pattern table has k of its four cells set, so rows 0 to 4 cover every
		' coverage level. GetDither picks the cell as (x Mod 2) + 2 * (y Mod 2).
		Dim p(4, 3) As Integer
		p(0, 0) = 0 : p(0, 1) = 0 : p(0, 2) = 0 : p(0, 3) = 0
		p(1, 0) = 0 : p(1, 1) = 0 : p(1, 2) = 1 : p(1, 3) = 0
		p(2, 0) = 0 : p(2, 1) = 0 : p(2, 2) = 1 : p(2, 3) = 1
		p(3, 0) = 1 : p(3, 1) = 0 : p(3, 2) = 1 : p(3, 3) = 1
		p(4, 0) = 1 : p(4, 1) = 1 : p(4, 2) = 1 : p(4, 3) = 1

		'ビットマップをロック
		With tempImage
			srcData = .LockBits(New Rectangle(0, 0, tempImage.Width, tempImage.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
			srcPtr = srcData.Scan0
			srcByp = srcData.Stride
			' Bytes per source pixel, taken as stride over width: a width of 100 gives a stride of
			' 300 and x = 3.
			x = srcByp / srcData.Width

			h = srcData.Height * srcData.Stride
			' The copy includes each row's padding, so offsets step by srcByp per row. The lock is
			' released before the output bitmap is built.
			ReDim tmp(h)
			Marshal.Copy(srcPtr, tmp, 0, h)
			.UnlockBits(srcData)
		End With

		'出力するbitmapを新規作成
		With tempImage
			Select Case Depth
				Case 1
					imgNew = New Bitmap(tempImage.Width, tempImage.Height, PixelFormat.Format1bppIndexed)
				Case 2
					imgNew = New Bitmap(tempImage.Width, tempImage.Height, PixelFormat.Format4bppIndexed)
				Case 4
					imgNew = New Bitmap(tempImage.Width, tempImage.Height, PixelFormat.Format4bppIndexed)
				Case Else
					imgNew = New Bitmap(tempImage.Width, tempImage.Height, PixelFormat.Format8bppIndexed)
			End Select


			'カラーパレットを設定
			Palette = imgNew.Palette
			Select Case Depth
				Case 1	'モノクロ
					For i = 0 To 1
						Palette.Entries(i) = Color.FromArgb(i * 255, i * 255, i * 255)
					Next
				Case 2	'4階調グレースケール
					For i = 0 To 3
						Palette.Entries(i) = Color.FromArgb(i * 85, i * 85, i * 85)
					Next
					For i = 4 To 15
						Palette.Entries(i) = Color.FromArgb(0, 0, 0)
					Next
				Case 4	'16階調グレースケール
					For i = 0 To 15
						Palette.Entries(i) = Color.FromArgb(i * 17, i * 17, i * 17)
					Next
				Case Else
					For i = 0 To 255
						Palette.Entries(i) = Color.FromArgb(i, i, i)
					Next
			End Select
			' Bitmap.Palette returns a copy, so the edited entries take effect only once the
			' palette is assigned back.
			imgNew.Palette = Palette

			'画像データをロック
			dstData = imgNew.LockBits(New Rectangle(0, 0, imgNew.Width, imgNew.Height), ImageLockMode.ReadWrite, imgNew.PixelFormat)
			dstPtr = dstData.Scan0
			dstByp = dstData.Stride
			h = dstData.Height * dstData.Stride
			' tmp2 starts all zero, which the packed cases rely on because they only OR bits in.
			Dim tmp2(h) As Byte

			For yCnt = 0 To imgNew.Height - 1
				For xCnt = 0 To imgNew.Width - 1
					w = srcByp * yCnt + xCnt * x
					'要ディザ
					Dim Gray As Byte
					If GrayMode = CMeTilSetting.eグレースケール.心理物理量 Then
						Gray = RGB2Gray(tmp(w), tmp(w + 1), tmp(w + 2))
					Else
						Gray = tmp(w + GrayMode)
					End If
					Select Case Depth
						Case 1	'モノクロビットマップ
							' Eight pixels per byte, leftmost in the highest bit: xCnt = 10 goes
							' to byte 1 of the row, shifted left by 5.
							yLine = dstByp * yCnt + xCnt \ 8
							Dim Color As Integer = GetDither(p, Gray, Depth, Dither, xCnt, yCnt)
							tmp2(yLine) = tmp2(yLine) Or (Color << (7 - (xCnt Mod 8)))
						Case 2, 4	'16 or 4階調グレースケール
							' Two pixels per byte, with even xCnt in the high nibble. At Depth 2
							' GetDither yields 0 to 3, so only the first four palette entries are
							' used.
							yLine = dstByp * yCnt + xCnt \ 2
							Dim Color As Integer = GetDither(p, Gray, Depth, Dither, xCnt, yCnt)
							If xCnt Mod 2 = 0 Then
								tmp2(yLine) = tmp2(yLine) Or (Color << 4)
							Else
								tmp2(yLine) = tmp2(yLine) Or Color
							End If
						Case Else	'256階調グレースケール
							yLine = dstByp * yCnt + xCnt
							tmp2(yLine) = Gray
					End Select
				Next
			Next

			Marshal.Copy(tmp2, 0, dstPtr, h)
			imgNew.UnlockBits(dstData)
		End With

		ConvImage = imgNew
	End Function
	''' <summary>
	''' Performs the same conversion as ConvImage but returns packed pixel bytes with no row
	''' padding, each row taking zz bytes. Depth 2 here packs four pixels per byte. Depth 24 returns
	''' R, G, B bytes per pixel.
	''' </summary>
	Public Shared Function ConvBuff(ByRef tempImage As Bitmap, ByVal Depth As Integer, ByVal Dither As eディザ, ByVal GrayMode As Integer) As Byte()
		'ビットマップをロック
		Dim x As Integer, y As Integer
		Dim wid As Integer = tempImage.Width
		Dim hei As Integer = tempImage.Height
		Dim srcData As BitmapData
		Dim srcByp As Integer, srcPtr As IntPtr
		With tempImage
			srcData = .LockBits(New Rectangle(0, 0, wid, hei), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
			srcPtr = srcData.Scan0
			srcByp = srcData.Stride
			x = srcByp / srcData.Width

			y = srcData.Height * srcData.Stride
			Dim tmp(y - 1) As Byte
			Marshal.Copy(srcPtr, tmp, 0, y)
			.UnlockBits(srcData)
			If Depth = 24 Then
				' Rows of R, G, B without padding, as PDF's DeviceRGB reads them; the bitmap holds B, G, R.
				Dim rgb(wid * 3 * hei - 1) As Byte
				For i As Integer = 0 To rgb.Length - 1
					rgb(i) = tmp(srcByp * (i \ (wid * 3)) + i Mod (wid * 3) + 2 - 2 * (i Mod 3))
				Next
				Return rgb
			End If

			'画像データをロック
			Dim w As Integer, o As Integer
			Dim zz As Integer, yy As Integer, xx As Integer, yLine As Integer

			Dim p(4, 3) As Integer
			p(0, 0) = 0 : p(0, 1) = 0 : p(0, 2) = 0 : p(0, 3) = 0
			p(1, 0) = 0 : p(1, 1) = 0 : p(1, 2) = 1 : p(1, 3) = 0
			p(2, 0) = 0 : p(2, 1) = 0 : p(2, 2) = 1 : p(2, 3) = 1
			p(3, 0) = 1 : p(3, 1) = 0 : p(3, 2) = 1 : p(3, 3) = 1
			p(4, 0) = 1 : p(4, 1) = 1 : p(4, 2) = 1 : p(4, 3) = 1

			' Row length is width times Depth bits, rounded up to whole bytes: width 10 at Depth 2
			' is 20 bits, so zz = 2 plus one for the remainder, giving 3.
			o = wid * Depth
			zz = o \ 8
			If (o Mod 8) > 0 Then zz += 1
			yy = zz * hei

			Dim tmp2(yy - 1) As Byte
			For yCnt = 0 To hei - 1
				For xCnt = 0 To wid - 1
					w = srcByp * yCnt + xCnt * x
					xx = xCnt * Depth
					' At Depth 2, xCnt = 5 gives xx = 10, so the pixel lands in byte 1 of the row,
					' and xx Mod 8 = 2 selects the shift of 4.
					yLine = (zz * yCnt) + ((xCnt * Depth) \ 8)
					Dim Gray As Byte
					If GrayMode = CMeTilSetting.eグレースケール.心理物理量 Then
						Gray = RGB2Gray(tmp(w), tmp(w + 1), tmp(w + 2))
					Else
						Gray = tmp(w + GrayMode)
					End If

					'要ディザ
					Select Case Depth
						Case 1	'モノクロビットマップ
							Dim Color As Integer = GetDither(p, Gray, Depth, Dither, xCnt, yCnt)

							tmp2(yLine) = tmp2(yLine) Or (Color << (7 - (xx Mod 8)))
						Case 2
							Dim Color As Integer = GetDither(p, Gray, Depth, Dither, xCnt, yCnt)
							Select Case xx Mod 8
								Case 0
									tmp2(yLine) = tmp2(yLine) Or (Color << 6)
								Case 2
									tmp2(yLine) = tmp2(yLine) Or (Color << 4)
								Case 4
									tmp2(yLine) = tmp2(yLine) Or (Color << 2)
								Case 6
									tmp2(yLine) = tmp2(yLine) Or (Color)
							End Select
						Case 4	'16階調グレースケール
							Dim Color As Integer = GetDither(p, Gray, Depth, Dither, xCnt, yCnt)
							If xx Mod 8 = 0 Then
								tmp2(yLine) = tmp2(yLine) Or (Color << 4)
							Else
								tmp2(yLine) = tmp2(yLine) Or (Color)
							End If
						Case Else	'256階調グレースケール
							tmp2(yLine) = Gray
					End Select
				Next
			Next

			Return tmp2
		End With
	End Function
	''' <summary>
	''' Creates or truncates the file and returns False only when it cannot be opened. Otherwise the
	''' result comes from the stream overload, and the file is closed afterwards.
	''' </summary>
	Public Shared Function SaveImage(ByVal Filename As String, ByRef img As Bitmap, ByVal mime As eMime, ByVal Quality As Integer, ByVal Depth As Integer, ByVal Dither As eディザ, ByVal GrayMode As Integer) As Boolean

		Dim fs As FileStream
		Try
			fs = New FileStream(Filename, FileMode.Create, FileAccess.Write)
		Catch ex As Exception
			Return False
		End Try
		Try
			SaveImage = SaveImage(fs, img, mime, Quality, Depth, Dither, GrayMode)
		Finally
			fs.Close()
			fs.Dispose()
		End Try
	End Function
	''' <summary>
	''' Converts through ConvImage, then encodes with the encoder whose MIME type matches mime,
	''' always passing ColorDepth set to Depth along with Quality. Returns True once Save completes;
	''' img is neither changed nor disposed.
	''' </summary>
	Public Shared Function SaveImage(ByRef fn As FileStream, ByRef img As Bitmap, ByVal mime As eMime, ByVal Quality As Integer, ByVal Depth As Integer, ByVal Dither As eディザ, ByVal GrayMode As Integer) As Boolean
		Dim myEncoderParameters As New EncoderParameters(2)
		Dim myImageCodecInfo As ImageCodecInfo

		Dim imgOut As Bitmap = ConvImage(img, Depth, Dither, GrayMode)

		'ColorDepthパラメータは問答無用で設定
		Dim myEncoderParameter2 As New EncoderParameter(Encoder.ColorDepth, CLng(Depth))
		myEncoderParameters.Param(0) = myEncoderParameter2
		Dim myEncoderParameter As New EncoderParameter(Encoder.Quality, CLng(Quality))
		myEncoderParameters.Param(1) = myEncoderParameter

		myImageCodecInfo = GetEncoderInfo(GetMimeType(mime))

		'変換済画像を出力
		Try
			imgOut.Save(fn, myImageCodecInfo, myEncoderParameters)
		Finally
			imgOut.Dispose()
			myEncoderParameter.Dispose()
			myEncoderParameter2.Dispose()
			myEncoderParameters.Dispose()
		End Try
		Return True
	End Function
	''' <summary>
	''' Follows the same steps as the stream overload of SaveImage, but encodes into a MemoryStream
	''' and returns the encoded bytes (ToArray: GetBuffer would add the stream's spare capacity as zeros).
	''' </summary>
	Public Shared Function GetSaveImageBuff(ByRef img As Bitmap, ByVal mime As eMime, ByVal Quality As Integer, ByVal Depth As Integer, ByVal Dither As eディザ, ByVal GrayMode As Integer) As Byte()
		Dim buff As New MemoryStream
		Dim myEncoderParameters As New EncoderParameters(2)
		Dim myImageCodecInfo As ImageCodecInfo

		Dim imgOut As Bitmap = ConvImage(img, Depth, Dither, GrayMode)

		'ColorDepthパラメータは問答無用で設定
		Dim myEncoderParameter2 As New EncoderParameter(Encoder.ColorDepth, CLng(Depth))
		myEncoderParameters.Param(0) = myEncoderParameter2

		Dim myEncoderParameter As New EncoderParameter(Encoder.Quality, CLng(Quality))
		myEncoderParameters.Param(1) = myEncoderParameter

		myImageCodecInfo = GetEncoderInfo(GetMimeType(mime))

		'変換済画像を出力
		Try
			imgOut.Save(buff, myImageCodecInfo, myEncoderParameters)
		Finally
			imgOut.Dispose()
			myEncoderParameter.Dispose()
			myEncoderParameter2.Dispose()
			myEncoderParameters.Dispose()
		End Try
		buff.Close()
		Return buff.ToArray
	End Function

	Public Shared Function GetMimeExt(ByVal mime As eMime) As String
		Select Case mime
			Case eMime.GIF
				Return ".gif"
			Case eMime.PNG
				Return ".png"
			Case eMime.BMP
				Return ".bmp"
			Case eMime.TIFF
				Return ".tif"
			Case Else
				Return ".jpg"
		End Select
	End Function
	Public Shared Function GetMimeType(ByVal mime As eMime) As String
		Select Case mime
			Case eMime.GIF
				Return "image/gif"
			Case eMime.PNG
				Return "image/png"
			Case eMime.BMP
				Return "image/bmp"
			Case eMime.TIFF
				Return "image/tiff"
			Case Else
				Return "image/jpeg"
		End Select
	End Function
	''' <summary>
	''' Does a linear search over the installed encoders by exact MIME string and returns Nothing
	''' when none matches.
	''' </summary>
	Public Shared Function GetEncoderInfo(ByVal mineType As String) As ImageCodecInfo
		Dim ceA As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
		Dim ce As ImageCodecInfo
		For Each ce In ceA
			If ce.MimeType = mineType Then
				Return ce
			End If
		Next ce
		Return Nothing
	End Function
	''' <summary>
	''' Maps a grey value to a palette index. At Depth 1, values below 32 are black and values above
	''' 224 are white. In between, パターンディザ uses row CInt(iGray / 52): 130 gives 2.5, rounded to even
	''' as 2, so only the odd-y cells turn white. 誤差分散 compares Rnd() * iGray with 128, so brighter
	''' greys turn white more often. Any other mode uses a fixed threshold of 128.
	''' </summary>
	Private Shared Function GetDither(ByRef pat(,) As Integer, ByVal iGray As Integer, ByVal iColorDepth As Integer, ByVal mode As eディザ, ByVal ix As Integer, ByVal iy As Integer) As Integer
		If iColorDepth = 1 Then
			If iGray < 32 Then Return 0
			If iGray > 224 Then Return 1
			Select Case mode
				Case eディザ.パターンディザ
					Dim Pix As Integer, p As Integer
					Pix = (ix Mod 2) + ((iy Mod 2) * 2)
					p = CInt(iGray / 52)
					Return pat(p, Pix)
				Case eディザ.誤差分散
					If Rnd() * iGray < 128 Then Return 0
					Return 1
				Case Else
					If iGray < 128 Then Return 0
					Return 1
			End Select
		End If
		Dim multi As Integer
		Dim steep As Integer
		Dim half As Integer
		Dim i As Integer  'data

		' multi is the top index and steep is the width of one grey step: Depth 4 gives 15 and 16,
		' and Depth 2 gives 3 and 64.
		multi = (iColorDepth ^ 2) - 1	' 15
		steep = CInt(256 / (iColorDepth ^ 2))	' 16
		half = CInt(steep / 2)	' 8

		If iGray < half Then Return 0
		If iGray > 256 - half Then Return multi

		' After half is removed, i is the position within the step and the shift divides by steep.
		' At Depth 4, grey 100 gives 92, i = 12 and level 5, and without dithering 12 >= 8 raises
		' it to 6. At Depth 2, grey 100 gives 68, i = 4 and level 1.
		iGray -= half
		i = iGray Mod steep
		iGray = iGray >> (8 - iColorDepth)

		Select Case mode
			Case eディザ.パターンディザ
				Dim Pix As Integer
				Pix = (ix Mod 2) + ((iy Mod 2) * 2)
				' Scales the remainder to a pattern row from 0 to 4: at Depth 4, i = 12 gives 48 /
				' 16 = row 3.
				i = CInt((i * 4) / steep)
				If pat(i, Pix) <> 0 Then iGray += 1
			Case eディザ.誤差分散
				If Rnd() * i >= half Then iGray += 1
			Case Else
				If i >= half Then iGray += 1
		End Select

		If iGray >= multi Then iGray = multi
		Return iGray
	End Function
#End Region

#Region "画像補正"
	''' <summary>
	''' Counts byte ch of every pixel into 256 bins and returns them. nMin is the first strict local
	''' peak scanning up from 0, and nMax is the first scanning down from 255. Either keeps the
	''' caller's value when no peak is found. With peaks at 20 and 230, nHalf is 125.
	''' </summary>
	Public Shared Function GetHist(ByRef src As Bitmap, ByVal ch As Integer, ByRef nMin As Integer, ByRef nHalf As Integer, ByRef nMax As Integer) As Long()
		Dim w As Integer = src.Width, h As Integer = src.Height
		Dim srcData As BitmapData
		Dim srcByp As Integer, srcPtr As IntPtr
		Dim x As Integer = 0, y As Integer, zz As Integer
		Dim Offset As Long
		Dim tmp() As Byte
		Dim hist() As Long
		With src
			srcData = .LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
			srcPtr = srcData.Scan0
			srcByp = srcData.Stride
			zz = srcByp / srcData.Width
			y = h * srcByp
			ReDim tmp(y - 1)
			Marshal.Copy(srcPtr, tmp, 0, y)
			.UnlockBits(srcData)
		End With

		ReDim hist(255)
		For yy As Integer = 0 To h - 1
			Offset = (srcByp * yy) + ch
			For xx As Integer = 0 To w - 1
				hist(tmp(Offset)) += 1
				Offset += zz
			Next
		Next

		Dim num As Long = 0, p As Long = 0, c As Integer = 0
		For i As Integer = 0 To 255
			' At step i, num holds hist(i - 2) and p holds hist(i - 1), with bins before the start
			' counting as zero, so the test asks whether bin i - 1 is higher than both neighbours.
			If (num < p) And (hist(i) < p) Then
				nMin = i - 1
				Exit For
			End If
			num = p
			p = hist(i)
		Next

		num = 0 : p = 0 : c = 255
		For i As Integer = 255 To 0 Step -1
			If (num < p) And hist(i) < p Then
				nMax = i + 1
				Exit For
			End If
			num = p
			p = hist(i)
		Next

		nHalf = CInt((nMin + nMax) / 2)
		Return hist
	End Function
	''' <summary>
	''' Remaps levels through a 256-entry table applied to every byte of every pixel, not only
	''' channel ch. When any of Min, Half or Max is -1, all three come from GetHist on channel ch.
	''' Returns False without touching src for levels 0, 127, 255, when nMin is not below nMax, or
	''' when Half equals either end.
	''' </summary>
	Public Shared Function SetLevel(ByRef src As Bitmap, ByVal ch As Integer, Optional ByVal Min As Integer = -1, Optional ByVal Half As Integer = -1, Optional ByVal Max As Integer = -1) As Boolean
		Dim nMin As Integer, nHalf As Integer, nMax As Integer
		If Min = -1 Or Half = -1 Or Max = -1 Then
			GetHist(src, ch, nMin, nHalf, nMax)
		Else
			nMin = Min
			nHalf = Half
			nMax = Max
		End If
		If nMin = 0 And nHalf = 127 And nMax = 255 Or nMin >= nMax Or nMax = nHalf Or nHalf = nMin Then
			Return False
		End If
		Dim h As Integer = src.Height, w As Integer = src.Width
		Dim srcData As BitmapData
		Dim srcByp As Integer, srcPtr As IntPtr
		Dim y As Integer
		Dim xx As Integer, yy As Integer, zz As Integer
		Dim dLeftYou As Double, dRightYou As Double
		Dim d As Long
		Dim Offset As Integer
		Dim tmp() As Byte
		With src
			srcData = .LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
			srcPtr = srcData.Scan0
			srcByp = srcData.Stride
			zz = srcByp / srcData.Width
			y = h * srcByp
			ReDim tmp(y - 1)
			Marshal.Copy(srcPtr, tmp, 0, y)
			.UnlockBits(srcData)
		End With

		' The checks above keep both divisors non-zero. With Min 20 and Half 120, dLeftYou is
		' 1.27, and input 70 maps to 63.5, which CLng rounds to 64.
		dRightYou = 127 / (nMax - nHalf)
		dLeftYou = 127 / (nHalf - nMin)
		Dim TmpData(255) As Byte

		For i As Integer = 0 To 255
			d = CLng(IIf(i < nHalf, (i - nMin) * dLeftYou, (i - nHalf + 1) * dRightYou + 128))
			If d < 0 Then d = 0
			If d > 255 Then d = 255
			TmpData(i) = CByte(d)
		Next

		For yy = 0 To h - 1
			For xx = 0 To w - 1
				Offset = (srcByp * yy) + (xx * zz)
				For i As Integer = 0 To zz - 1
					tmp(Offset + i) = TmpData(tmp(Offset + i))
				Next
			Next
		Next

		' Because src is ByRef, the caller's variable ends up holding the new bitmap and the old
		' one is disposed, so any other reference to the old bitmap becomes unusable.
		src.Dispose()
		src = New Bitmap(w, h, PixelFormat.Format24bppRgb)

		With src
			srcData = .LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
			srcPtr = srcData.Scan0
			' The new bitmap has the same size and format, so its stride matches srcByp and the y
			' bytes copied earlier fit exactly.
			Marshal.Copy(tmp, 0, srcPtr, y)
			.UnlockBits(srcData)
		End With
		Return True

	End Function

#End Region
	''' <summary>
	''' Samples count + 1 random pixels, since the loop bound is inclusive, and returns True at the
	''' first pixel whose G or B differs from R by more than fact. The answer is random, so a
	''' picture with only a small coloured area can be reported as not colour.
	''' </summary>
	Public Shared Function IsColor(ByRef rImage As Bitmap, Optional ByVal fact As UShort = 30, Optional ByVal count As UShort = 10) As Boolean
		Dim n As Integer
		Dim Pixx As Integer, Pixy As Integer, Pic As Color

		For n = 0 To count
			'This setup does a random sampling of the image
			Pixx = CInt((Rnd() * (rImage.Width - 1)))
			Pixy = CInt((Rnd() * (rImage.Height - 1)))
			Pic = rImage.GetPixel(Pixx, Pixy)
			If Math.Abs(CInt(Pic.G) - CInt(Pic.R)) > fact OrElse Math.Abs(CInt(Pic.B) - CInt(Pic.R)) > fact Then
				Return True
			End If
		Next
		Return False
	End Function
End Class

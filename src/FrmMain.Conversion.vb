Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Converts one DICOM file into a 24-bit BMP in the working folder. It also fills row
    ''' gintImageCnt of gstrPatZoku with the BMP path and the decoded element values. It makes three
    ''' passes: it walks the element headers in a buffer of at most 100001 bytes, builds a 54-byte
    ''' BMP header from the width and height found, then rereads the whole file and writes the
    ''' pixels in the branch that matches the photometric string and bits-allocated string. Every
    ''' early exit jumps to EXIT_SUB, and then no BMP is written.
    ''' </summary>
    Sub ConvDcmToBmp(ByVal pstrFullFileName As String, ByVal pstrFileName As String)

        ' Only indices 1 to 8 are used. They hold the bytes at offsets +8 down to +5 of the
        ' current element, and then +12 down to +9, in reverse order, so that index 1 is the most
        ' significant byte.
        Dim TmpBuf As Byte() = {0, 0, 0, 0, 0, 0, 0, 0, 0}
        Dim BmpHeader(53) As Byte
        Dim lonPatName(2) As Integer
        Dim lonPatID(2) As Integer
        Dim lonPatBirth(2) As Integer
        Dim lonPatSex(2) As Integer
        Dim lonPatAge(2) As Integer
        ' These are 1-based positions in bytData of up to 19 escape bytes. A zero entry marks the
        ' end of the list.
        Dim lonEscPos(20) As Short
        Dim strItem(10) As String
        Dim lonImageHeight As Integer
        Dim lonImageWidth As Integer
        Dim strBMPFileName As String
        Dim strDcmFileName As String
        Dim intFileNum As Short
        Dim bytPointer As Byte()
        Dim bytData As Byte()
        Dim bytWork As Byte()
        Dim bytPutData As Byte()
        Dim intPointer As Integer
        Dim intTag As Short
        Dim intSecondByte As Short
        Dim lonPaddingByte As Long
        Dim WL As Long
        Dim WW As Long
        Dim ch1 As Integer, ch2 As Integer
        Dim lonDataPt As Integer
        Dim lonBMP As Integer
        Dim dblLow As Double, dblHigh As Double
        Dim lonPixelValue As Long
        Dim lonRescaleIntercept As Long
        Dim sngRescaleSlope As Single
        Dim strWork As String
        Dim strJisHex As String
        Dim strResult As String
        Dim strElementValue As String
        Dim strDebugLine As String
        Dim strPhotometric As String
        Dim strPlanar As String
        Dim strBitsAllocated As String
        Dim lonElementLength As Integer
        Dim lonDataCnt As Short
        Dim lonDataIntegerLen As Short
        Dim j As Short, k As Short
        Dim intPos As Short
        Dim intI As Integer, intJ As Integer
        Dim Pcn As Integer
        Dim M As Integer
        Dim lonPlaneSize As Integer

        ' The output name comes from replacing every ".dcm" or ".DCM" in the name, so "a.dcm"
        ' becomes "\toa\bmpimage\a.bmp". The folder path has no drive, so it resolves against the
        ' root of the current drive.
        strBMPFileName = pstrFileName
        strBMPFileName = strBMPFileName.Replace(".dcm", ".bmp")
        strBMPFileName = strBMPFileName.Replace(".DCM", ".bmp")
        strBMPFileName = "\toa\bmpimage\" & strBMPFileName
        Debug.Print("strBMPFileName=" & strBMPFileName)

        ' Names whose extension has any other casing, such as "a.Dcm", keep their extension and
        ' are not converted.
        If GetRightString(strBMPFileName, 3) <> "bmp" Then GoTo EXIT_SUB

        strDcmFileName = pstrFullFileName

        ' Large files are read only in their first 100001 bytes here, which is enough for the
        ' header walk. The pixel branches below reread the full file.
        If FileLen(strDcmFileName) <= 100000 Then
            ReDim bytPointer(FileLen(strDcmFileName) - 1)
        Else
            ReDim bytPointer(100000)
        End If

        intFileNum = FreeFile()
        FileOpen(intFileNum, strDcmFileName, OpenMode.Binary)
        FileGet(intFileNum, bytPointer)
        FileClose(intFileNum)

        lonPatName(1) = 0
        lonPatID(1) = 0
        lonPatBirth(1) = 0
        lonPatSex(1) = 0
        lonPatAge(1) = 0
        lonPatName(2) = 0
        lonPatID(2) = 0
        lonPatBirth(2) = 0
        lonPatSex(2) = 0
        lonPatAge(2) = 0

        ' These defaults apply when the tags are absent, so such a file goes through the RGB
        ' planar "1" branch with a window of 0/1000.
        strPhotometric = "RGB"
        strPlanar = "1"
        strBitsAllocated = "16"

        WL = 0
        WW = 1000
        lonRescaleIntercept = 0
        sngRescaleSlope = 1

        strItem(1) = ""
        strItem(2) = ""

        ' Starting at -1 makes intPointer + 1 the first byte of the current element. Offsets +1 to
        ' +4 are the group and element, +5 and +6 the two VR characters, and +7 and +8 a two-byte
        ' length.
        intPointer = -1

        ' At most 500 elements are examined. If the pixel-data tag is not reached by then,
        ' lonDataPt stays 0 and the method exits after storing the row columns.
        For intTag = 1 To 500

            ' This exit and the ones at 161 and 187 leave before gstrPatZoku columns 1 to 3 are
            ' written, so such an image gets no path row.
            If intPointer + 8 > UBound(bytPointer) Then GoTo EXIT_SUB

            TmpBuf(1) = bytPointer(intPointer + 8)
            TmpBuf(2) = bytPointer(intPointer + 7)
            TmpBuf(3) = bytPointer(intPointer + 6)
            TmpBuf(4) = bytPointer(intPointer + 5)

            ' An all-0xFF value in bytes +5 to +8 marks an item with undefined length. Only its
            ' 8-byte header is stepped over, so the walk continues into the item's contents.
            If TmpBuf(1) = 255 And TmpBuf(2) = 255 And TmpBuf(3) = 255 And TmpBuf(4) = 255 Then

                strResult = GetRightString("00" & Hex(bytPointer(intPointer + 2)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 1)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 4)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 3)), 2)
                strDebugLine = "(" & GetRightString("00" & Hex(bytPointer(intPointer + 2)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 1)), 2) & "," & GetRightString("00" & Hex(bytPointer(intPointer + 4)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 3)), 2) & "):" & GetVR(strResult) & ":"
                lonElementLength = 0

                intPointer = intPointer + 2 + 2 + 4 + lonElementLength

            Else
                ' The tag code is built as group then element, each byte pair swapped from
                ' little-endian. For example, bytes 28 00 10 00 give "00280010".
                strResult = GetRightString("00" & Hex(bytPointer(intPointer + 2)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 1)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 4)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 3)), 2)

                ' This tag marks where the pixel bytes start, and the walk stops there.
                If strResult = "7FE00010" Then
                    strDebugLine = "(" & GetRightString("00" & Hex(bytPointer(intPointer + 2)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 1)), 2) & "," & GetRightString("00" & Hex(bytPointer(intPointer + 4)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 3)), 2) & "):" & GetVR(strResult) & ":" & lonElementLength & "  ppoint:" & intPointer + 8
                    lonDataPt = intPointer + 8
                    ' lonDataPt ends up one byte before the first pixel byte. That is why the
                    ' pixel loops below read at Pcn + 1 or use a 1-based column. The two VR
                    ' strings named here carry a further 4-byte length field, which is skipped.
                    If Chr(TmpBuf(4)) & Chr(TmpBuf(3)) = "OW" Or Chr(TmpBuf(4)) & Chr(TmpBuf(3)) = "OB" Then lonDataPt = lonDataPt + 4
                    Exit For
                End If

                Select Case Chr(TmpBuf(4)) & Chr(TmpBuf(3))
                    Case "AE", "AS", "CS", "DA", "DS", "DT", "IS", "LO", "LT", "OF", "PN", "SH", "ST", "TM", "UI", "UT", "UL", "US", "AT", "FL", "FD", "SL", "SS"
                        ' Short form: a two-byte little-endian length at +7 and +8. For example,
                        ' bytes 0A 00 give 10.
                        lonElementLength = TmpBuf(1) * 256L + TmpBuf(2)
                    Case "OW", "OB", "SQ", "UN"

                        ' These VRs have two reserved bytes after the VR and a four-byte length at
                        ' +9 to +12.
                        If intPointer + 12 > UBound(bytPointer) Then GoTo EXIT_SUB

                        TmpBuf(5) = bytPointer(intPointer + 12)
                        TmpBuf(6) = bytPointer(intPointer + 11)
                        TmpBuf(7) = bytPointer(intPointer + 10)
                        TmpBuf(8) = bytPointer(intPointer + 9)

                        ' An undefined length steps over only the 8-byte header, as at 138. The
                        ' element then advances again at 357 by 8 more bytes.
                        If TmpBuf(5) = 255 And TmpBuf(6) = 255 And TmpBuf(7) = 255 And TmpBuf(8) = 255 Then
                            lonElementLength = 0
                            intPointer = intPointer + 2 + 2 + 4 + lonElementLength
                        Else
                            ' The length is capped at the buffer size so it fits an Integer. The
                            ' +4 here, plus the 8 + length added at 357, moves 12 + length in
                            ' total. The value then still starts at intPointer + 9.
                            lonElementLength = CInt(Math.Min(TmpBuf(5) * 256L * 256L * 256L + TmpBuf(6) * 256L * 256L + TmpBuf(7) * 256L + TmpBuf(8), CLng(bytPointer.Length)))
                            intPointer = intPointer + 2 + 2
                        End If

                    Case Else
                        ' Any other VR text is read as a four-byte little-endian length taken from
                        ' bytes +5 to +8.
                        lonElementLength = CInt(Math.Min(TmpBuf(1) * 256L * 256L * 256L + TmpBuf(2) * 256L * 256L + TmpBuf(3) * 256L + TmpBuf(4), CLng(bytPointer.Length)))
                End Select

                ' For this one code the pointer moves only four bytes, so the next element header
                ' is read directly after its tag.
                If strResult = "49444D43" Then
                    intPointer = intPointer + 2 + 2
                Else
                    ' Values of zero length, or longer than 100 bytes, are not decoded. They are
                    ' only stepped over at 357.
                    If lonElementLength = 0 Or lonElementLength > 100 Then
                        strDebugLine = "(" & GetRightString("00" & Hex(bytPointer(intPointer + 2)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 1)), 2) & "," & GetRightString("00" & Hex(bytPointer(intPointer + 4)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 3)), 2) & "):" & GetVR(strResult) & ":" & lonElementLength
                    Else

                        ' The whole value, which runs from intPointer + 9 to intPointer + 8 +
                        ' length, must lie inside the buffer.
                        If intPointer + 8 + lonElementLength > UBound(bytPointer) Then GoTo EXIT_SUB

                        ' US and UL values become numbers through GetNum. All other values are
                        ' decoded as text, and the listed name-like tags are split at escape bytes
                        ' first.
                        Select Case GetVR(strResult)
                            Case "US", "UL"
                                ReDim bytWork(lonElementLength - 1)
                                For intI = 0 To lonElementLength - 1
                                    bytWork(intI) = bytPointer(intPointer + 9 + intI)
                                Next intI
                                strElementValue = GetNum(bytWork)
                            Case Else
                                Select Case strResult
                                    Case "00100010", "00080080", "00080081", "00081030", "00081040", "00181030"
                                        ' bytData is filled 1-based, so index 0 is unused and
                                        ' bytData(k) is the k-th value byte.
                                        ReDim bytData(lonElementLength)
                                        For intI = 1 To lonElementLength
                                            bytData(intI) = bytPointer(intPointer + 8 + intI)
                                        Next intI

                                        For k = 1 To 20
                                            lonEscPos(k) = 0
                                        Next k

                                        ' The counter stops adding at 19 positions, so any further
                                        ' escape bytes are ignored.
                                        lonDataCnt = 1
                                        For k = 1 To lonElementLength
                                            If bytData(k) = &H1B And lonDataCnt < 20 Then
                                                Debug.Print(k & ":1B")
                                                lonEscPos(lonDataCnt) = k
                                                Debug.Print(lonDataCnt & ": " & lonEscPos(lonDataCnt))
                                                lonDataCnt = lonDataCnt + 1
                                            End If
                                        Next k

                                        strWork = ""
                                        ' With no escape byte at all, the whole value is decoded
                                        ' at once through GetString.
                                        If lonEscPos(1) = 0 Then
                                            strJisHex = ""
                                            j = 1
                                            lonDataIntegerLen = lonElementLength

                                            If lonDataIntegerLen >= 1 Then
                                                ReDim bytWork(lonDataIntegerLen - 1)

                                                For intI = 0 To lonDataIntegerLen - 1
                                                    bytWork(intI) = bytData(j + intI)
                                                Next intI

                                                strWork = strWork & " " & GetString(bytWork, 1)
                                            End If
                                        End If

                                        ' When the value doesn't begin with an escape byte, the
                                        ' text before the first one is decoded separately. For
                                        ' example, a first escape at 6 decodes bytes 1 to 5.
                                        If lonEscPos(1) >= 2 Then

                                            strJisHex = ""
                                            j = 1
                                            lonDataIntegerLen = lonEscPos(1) - 1

                                            If lonDataIntegerLen >= 1 Then
                                                ReDim bytWork(lonDataIntegerLen - 1)

                                                For intI = 0 To lonDataIntegerLen - 1
                                                    bytWork(intI) = bytData(j + intI)
                                                Next intI

                                                strWork = strWork & " " & GetString(bytWork, 1)

                                            End If
                                        End If

                                        ' Each escape byte is handled by the byte after it. After
                                        ' 0x24, the bytes from escape + 3 to the byte before the
                                        ' next escape are turned into hex pairs for A2K with "J".
                                        ' After 0x28 or 0x29, that run goes to GetString.
                                        For k = 1 To 20

                                            If lonEscPos(k) <> 0 And lonEscPos(k) < lonElementLength Then
                                                Select Case bytData(lonEscPos(k) + 1)
                                                    Case &H24
                                                        strJisHex = ""
                                                        j = lonEscPos(k) + 3
                                                        lonDataIntegerLen = lonEscPos(k + 1) - 1
                                                        For intPos = j To lonDataIntegerLen
                                                            strJisHex = strJisHex & GetRightString("00" & Hex(bytData(intPos)), 2)
                                                        Next intPos
                                                        strWork = strWork & " " & A2K(strJisHex, "J")

                                                    Case &H28, &H29
                                                        strJisHex = ""
                                                        j = lonEscPos(k) + 3
                                                        ' The run ends before the next escape, or at the
                                                        ' last byte if there is none. For example, an escape
                                                        ' at 5 with the next at 12 gives 12 - 5 - 3 = 4
                                                        ' bytes (8 to 11). With no next escape and a length
                                                        ' of 20, it gives 21 - 5 - 3 = 13 bytes (8 to 20).
                                                        lonDataIntegerLen = If(lonEscPos(k + 1) = 0, lonElementLength + 1, lonEscPos(k + 1)) - lonEscPos(k) - 3
                                                        If lonDataIntegerLen >= 1 Then
                                                            ReDim bytWork(lonDataIntegerLen - 1)

                                                            For intI = 0 To lonDataIntegerLen - 1
                                                                bytWork(intI) = bytData(j + intI)
                                                            Next intI

                                                            strWork = strWork & " " & GetString(bytWork, 1)
                                                        End If

                                                End Select

                                            End If

                                        Next k

                                        ' The "=" and "^" separators become spaces, and the
                                        ' leading space added before each piece is trimmed.
                                        strWork = Replace(strWork, "=", " ")
                                        strWork = Replace(strWork, "^", " ")
                                        strElementValue = LTrim(strWork)


                                    Case Else

                                        ReDim bytWork(lonElementLength - 1)
                                        For intI = 0 To lonElementLength - 1
                                            bytWork(intI) = bytPointer(intPointer + 9 + intI)
                                        Next intI
                                        strElementValue = GetString(bytWork, 1)

                                End Select

                        End Select


                        ' Columns 5 to 200 hold "(tag) value" for elements 1 to 196, and columns 1
                        ' to 3 are kept for the path, strItem(1) and strItem(2). DispPic2toPic1
                        ' later lists this row in ListView2.
                        If intTag <= 196 And gintImageCnt <= 1200 Then
                            gstrPatZoku(gintImageCnt, intTag + 4) = "(" & strResult & ") " & strElementValue
                        End If

                        strDebugLine = "(" & GetRightString("00" & Hex(bytPointer(intPointer + 2)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 1)), 2) & "," & GetRightString("00" & Hex(bytPointer(intPointer + 4)), 2) & GetRightString("00" & Hex(bytPointer(intPointer + 3)), 2) & "):" & GetVR(strResult) & ":" & lonElementLength & ":" & strElementValue

                        ' Offsets and lengths of the patient elements are recorded, and the image
                        ' size, photometric text, planar text, bits allocated, window and rescale
                        ' values are taken for the pixel passes.
                        Select Case strResult
                            Case "00080020"
                                strItem(1) = Trim(strElementValue)
                            Case "00100010"
                                lonPatName(1) = intPointer
                                lonPatName(2) = lonElementLength
                                strItem(2) = Trim(strElementValue)
                            Case "00100020"
                                lonPatID(1) = intPointer
                                lonPatID(2) = lonElementLength
                            Case "00100030"
                                lonPatBirth(1) = intPointer
                                lonPatBirth(2) = lonElementLength
                            Case "00100040"
                                lonPatSex(1) = intPointer
                                lonPatSex(2) = lonElementLength
                            Case "00101010"
                                lonPatAge(1) = intPointer
                                lonPatAge(2) = lonElementLength

                            Case "00280011"
                                lonImageWidth = Val(strElementValue)

                            Case "00280010"
                                lonImageHeight = Val(strElementValue)

                            Case "00280004"
                                strPhotometric = Trim(strElementValue)

                            Case "00280006"
                                strPlanar = Trim(strElementValue)

                            Case "00280100"
                                strBitsAllocated = strElementValue

                            Case "00281050"
                                WL = CLng(Val(strElementValue))
                            Case "00281051"
                                WW = CLng(Val(strElementValue))
                            Case "00281052"
                                lonRescaleIntercept = CLng(Val(strElementValue))
                            Case "00281053"
                                sngRescaleSlope = CSng(Val(strElementValue))
                        End Select

                    End If

                    intPointer = intPointer + 2 + 2 + 4 + lonElementLength
                End If

            End If

        Next intTag

        ' Column 1 is the full path of the BMP, which is what the paging code passes to
        ' DispPic2toPic1 to find this row.
        If gintImageCnt <= 1200 Then
            gstrPatZoku(gintImageCnt, 1) = IO.Path.GetFullPath(strBMPFileName)
            gstrPatZoku(gintImageCnt, 2) = strItem(1)
            gstrPatZoku(gintImageCnt, 3) = strItem(2)
        End If
        Debug.Print("lWL=" & WL & "  lWW=" & WW)

        ' If no pixel-data tag was found, lonDataPt is 0 and nothing is written.
        If lonDataPt = 0 Or lonImageWidth < 0 Or lonImageHeight < 0 Then GoTo EXIT_SUB
        If lonDataPt + CLng(lonImageWidth) * lonImageHeight > FileLen(strDcmFileName) Then GoTo EXIT_SUB

        ' Each row is padded in whole pixels up to a multiple of 4 pixels, which makes the stride
        ' (width + padding) * 3 a multiple of 12 bytes. For example, width 510 gives padding 2 and
        ' a stride of 1536.
        lonPaddingByte = lonImageWidth Mod 4
        If lonPaddingByte >= 1 Then lonPaddingByte = 4 - lonPaddingByte

        ' These are the BMP signature bytes. The header fields that follow are little-endian: file
        ' size at 2, pixel offset 54 at 10, info size 40 at 14, width at 18, height at 22, 1 plane
        ' at 26, 24 bits at 28 and image size at 34.
        BmpHeader(0) = 66
        BmpHeader(1) = 77
        lonBMP = lonImageHeight * (lonImageWidth + lonPaddingByte) * 3 + 54
        ' The size is split into four bytes. For example, 512 rows with a 1536 stride give 786486
        ' bytes, which is 0 * 2^24 + 12 * 65536 + 0 * 256 + 54, so bytes 5, 4, 3 and 2 are 0, 12,
        ' 0 and 54.
        BmpHeader(5) = Int(lonBMP / 256 / 256 / 256)
        BmpHeader(4) = Int(lonBMP / 256 / 256 - BmpHeader(5) * 256)

        ch1 = BmpHeader(4)
        ch2 = BmpHeader(5)
        intSecondByte = (lonBMP - (ch2 * 256 * 256 * 256) - (ch1 * 256 * 256)) \ 256

        BmpHeader(3) = intSecondByte
        BmpHeader(2) = lonBMP Mod 256

        BmpHeader(6) = 0
        BmpHeader(7) = 0
        BmpHeader(8) = 0
        BmpHeader(9) = 0
        BmpHeader(10) = 54
        BmpHeader(11) = 0
        BmpHeader(12) = 0
        BmpHeader(13) = 0
        BmpHeader(14) = 40
        BmpHeader(15) = 0
        BmpHeader(16) = 0
        BmpHeader(17) = 0
        ' The stored width includes the padding pixels, so a 510-wide image is written as 512
        ' wide, with two black columns on the right.
        lonBMP = lonImageWidth + lonPaddingByte
        BmpHeader(21) = Int(lonBMP / 256 / 256 / 256)
        BmpHeader(20) = Int(lonBMP / 256 / 256 - BmpHeader(21) * 256)
        BmpHeader(19) = Int(lonBMP / 256 - BmpHeader(21) * 256 * 256 - BmpHeader(20) * 256)
        BmpHeader(18) = lonBMP Mod 256
        ' A positive height makes the BMP bottom-up, which is why every pixel loop writes source
        ' row intI to file row height - intI.
        lonBMP = lonImageHeight
        BmpHeader(25) = Int(lonBMP / 256 / 256 / 256)
        BmpHeader(24) = Int(lonBMP / 256 / 256 - BmpHeader(25) * 256)
        BmpHeader(23) = Int(lonBMP / 256 - BmpHeader(25) * 256 * 256 - BmpHeader(24) * 256)
        BmpHeader(22) = lonBMP Mod 256
        BmpHeader(26) = 1
        BmpHeader(27) = 0
        BmpHeader(28) = 24
        BmpHeader(29) = 0
        BmpHeader(30) = 0
        BmpHeader(31) = 0
        BmpHeader(32) = 0
        BmpHeader(33) = 0
        lonBMP = lonImageHeight * (lonImageWidth + lonPaddingByte) * 3
        BmpHeader(37) = Int(lonBMP / 256 / 256 / 256)
        BmpHeader(36) = Int(lonBMP / 256 / 256 - BmpHeader(37) * 256)
        ch1 = BmpHeader(36)
        ch2 = BmpHeader(37)
        intSecondByte = (lonBMP - (ch2 * 256 * 256 * 256) - (ch1 * 256 * 256)) \ 256
        BmpHeader(35) = intSecondByte
        BmpHeader(34) = lonBMP Mod 256
        BmpHeader(38) = 0
        BmpHeader(39) = 0
        BmpHeader(40) = 0
        BmpHeader(41) = 0
        BmpHeader(42) = 0
        BmpHeader(43) = 0
        BmpHeader(44) = 0
        BmpHeader(45) = 0
        BmpHeader(46) = 0
        BmpHeader(47) = 0
        BmpHeader(48) = 0
        BmpHeader(49) = 0
        BmpHeader(50) = 0
        BmpHeader(51) = 0
        BmpHeader(52) = 0
        BmpHeader(53) = 0

        ' The RGB branch runs for a missing photometric tag as well as an explicit "RGB", because
        ' of the default set above.
        If strPhotometric = "RGB" Then

            ' The file is reread in full, because the first buffer may have been cut at 100001
            ' bytes.
            ReDim bytPointer(FileLen(strDcmFileName) - 1)
            intFileNum = FreeFile()
            FileOpen(intFileNum, strDcmFileName, OpenMode.Binary)
            FileGet(intFileNum, bytPointer)
            FileClose(intFileNum)

            If lonDataPt + 3L * lonImageWidth * lonImageHeight > UBound(bytPointer) Then GoTo EXIT_SUB

            Select Case strPlanar

                Case "1"

                    ReDim bytPutData(lonImageHeight * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1)

                    For intI = 1 To lonImageHeight

                        For intJ = 1 To lonImageWidth
                            ' M is one before the pixel's blue byte. For example, with height 2
                            ' and width 2 (stride 12), row 1 column 1 gives M = 12 + 53 = 65, so
                            ' it writes bytes 66 to 68, the start of the second stored row.
                            M = (intJ - 1) * 3 + (lonImageHeight - intI) * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1

                            ' The planes are stored one after another, each width * height bytes
                            ' long. intJ is 1-based, which offsets the one-byte lag of lonDataPt.
                            Pcn = lonDataPt + intJ + (intI - 1) * lonImageWidth

                            lonPlaneSize = lonImageWidth * lonImageHeight

                            ' The bytes go in blue, green, red order, so the third plane is
                            ' written first and the first plane last.
                            bytPutData(M + 1) = bytPointer(Pcn + lonPlaneSize * 2)
                            bytPutData(M + 2) = bytPointer(Pcn + lonPlaneSize)
                            bytPutData(M + 3) = bytPointer(Pcn)

                        Next intJ

                    Next intI

                    For intI = 1 To 54
                        bytPutData(intI - 1) = BmpHeader(intI - 1)
                    Next intI

                    FileOpen(1, strBMPFileName, OpenMode.Binary, OpenAccess.Write)
                    FilePut(1, bytPutData)
                    FileClose(1)

                    Debug.Print(CStr(UBound(bytPutData)))

                ' In interleaved data each pixel is three consecutive bytes, written in reverse
                ' order to the BMP.
                Case "0"

                    ReDim bytPutData(lonImageHeight * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1)

                    For intI = 1 To lonImageHeight
                        For intJ = 1 To lonImageWidth
                            M = (intJ - 1) * 3 + (lonImageHeight - intI) * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1
                            Pcn = lonDataPt + (intJ - 1) * 3 + (intI - 1) * lonImageWidth * 3
                            bytPutData(M + 1) = bytPointer(Pcn + 3)
                            bytPutData(M + 2) = bytPointer(Pcn + 2)
                            bytPutData(M + 3) = bytPointer(Pcn + 1)
                        Next intJ
                    Next intI

                    For intI = 1 To 54
                        bytPutData(intI - 1) = BmpHeader(intI - 1)
                    Next intI

                    FileOpen(1, strBMPFileName, OpenMode.Binary, OpenAccess.Write)
                    FilePut(1, bytPutData)
                    FileClose(1)
                    Debug.Print(CStr(UBound(bytPutData)))

            End Select

        End If

        ' 8-bit grey puts the same byte in all three channels. The window and rescale values are
        ' not applied.
        If strPhotometric = "MONOCHROME2" And strBitsAllocated = "8" Then

            ReDim bytPointer(FileLen(strDcmFileName) - 1)

            Debug.Print(CStr(FileLen(strDcmFileName)))

            intFileNum = FreeFile()
            FileOpen(intFileNum, strDcmFileName, OpenMode.Binary)
            FileGet(intFileNum, bytPointer)
            FileClose(intFileNum)

            If lonDataPt + CLng(lonImageWidth) * lonImageHeight > UBound(bytPointer) Then GoTo EXIT_SUB

            ReDim bytPutData(lonImageHeight * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1)

            For intI = 1 To lonImageHeight
                For intJ = 1 To lonImageWidth
                    M = (intJ - 1) * 3 + (lonImageHeight - intI) * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1
                    ' The + 1 in the reads below makes up for lonDataPt lying one byte before the
                    ' pixel data.
                    Pcn = lonDataPt + (intJ - 1) + (intI - 1) * lonImageWidth
                    bytPutData(M + 1) = bytPointer(Pcn + 1)
                    bytPutData(M + 2) = bytPointer(Pcn + 1)
                    bytPutData(M + 3) = bytPointer(Pcn + 1)
                Next intJ
            Next intI

            For intI = 1 To 54
                bytPutData(intI - 1) = BmpHeader(intI - 1)
            Next intI

            FileOpen(1, strBMPFileName, OpenMode.Binary, OpenAccess.Write)
            FilePut(1, bytPutData)
            FileClose(1)

        End If

        If strPhotometric = "MONOCHROME2" And strBitsAllocated = "16" Then

            ReDim bytPointer(FileLen(strDcmFileName) - 1)
            intFileNum = FreeFile()
            FileOpen(intFileNum, strDcmFileName, OpenMode.Binary)
            FileGet(intFileNum, bytPointer)
            FileClose(intFileNum)

            ' Each 16-bit pixel takes two bytes, so the whole image must fit within 2 * width *
            ' height bytes after lonDataPt.
            If lonDataPt + 2L * lonImageWidth * lonImageHeight > UBound(bytPointer) Then GoTo EXIT_SUB

            ReDim bytPutData(lonImageHeight * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1)

            For intI = 1 To lonImageHeight
                For intJ = 1 To lonImageWidth
                    M = (intJ - 1) * 3 + (lonImageHeight - intI) * (lonImageWidth + lonPaddingByte) * 3 + 54 - 1

                    ' The pixel is a little-endian word, low byte first.
                    Pcn = lonDataPt + (intJ - 1) * 2 + (intI - 1) * lonImageWidth * 2
                    dblLow = bytPointer(Pcn + 1)
                    dblHigh = bytPointer(Pcn + 2)
                    lonPixelValue = CLng(dblHigh) * 256 + CLng(dblLow)

                    ' Values from 32768 up are read as negative. For example, 65535 becomes -1.
                    If lonPixelValue >= 32768 Then
                        lonPixelValue = lonPixelValue - 65536
                    End If

                    ' Pixel values are rescaled as slope * value + intercept, with defaults of 1
                    ' and 0.
                    lonPixelValue = CLng(sngRescaleSlope * lonPixelValue + lonRescaleIntercept)

                    ' The window maps WL - WW/2 to 0 and WL + WW/2 to 255. For example, WL 40 and
                    ' WW 400 turn 40 into 127.5, which CLng rounds to 128. -160 and below give 0,
                    ' and 240 and above give 255.
                    lonPixelValue = CLng((lonPixelValue - WL + WW / 2) * 255 / WW)

                    If lonPixelValue <= 0 Then
                        lonPixelValue = 0
                    End If

                    If lonPixelValue >= 255 Then
                        lonPixelValue = 255
                    End If

                    ' When gstrLicense is "00", the rows within 20 of the vertical middle are
                    ' written white instead of the pixel value.
                    If gstrLicense = "00" And intI > lonImageHeight / 2 - 20 And intI < lonImageHeight / 2 + 20 Then
                        bytPutData(M + 1) = 255
                        bytPutData(M + 2) = 255
                        bytPutData(M + 3) = 255
                    Else
                        bytPutData(M + 1) = lonPixelValue
                        bytPutData(M + 2) = lonPixelValue
                        bytPutData(M + 3) = lonPixelValue
                    End If
                Next intJ
            Next intI

            For intI = 1 To 54
                bytPutData(intI - 1) = BmpHeader(intI - 1)
            Next intI

            FileOpen(1, strBMPFileName, OpenMode.Binary, OpenAccess.Write)
            FilePut(1, bytPutData)
            FileClose(1)

        End If

' Every early exit jumps here, so no BMP is written for that file and only the columns set so far
' remain in gstrPatZoku.
EXIT_SUB:

    End Sub

End Class

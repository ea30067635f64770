' Builds binary tag elements and converts between Japanese character codes, passing results
' through module-level buffers instead of return values. Each MakeTagData variant writes a
' four-byte tag, a four-byte length and a payload into gbiData, replacing what was there. AddByte
' joins two byte arrays into gAddByte, so a caller must read or copy these globals before the next
' call. GetVR returns "XX" unless TagItem holds a matching entry. A2K and K2A map JIS codes to and
' from Shift_JIS text, while LenB, MidB, LeftB and RightB measure and cut strings by Shift_JIS
' byte counts.
Option Explicit On
Option Strict Off

Module Module1
    ''' <summary>
    ''' One entry of the lookup table: a tag code and the VR string that GetVR returns for it.
    ''' </summary>
    Structure TagType
        Dim TagCode As String
        Dim TagVR As String
    End Structure
    ''' <summary>
    ''' Indexes 0 to 2000 give 2001 slots. An unfilled slot keeps a Nothing TagCode, which VB string
    ''' comparison treats as equal to an empty string.
    ''' </summary>
    Public TagItem(2000) As TagType
    Structure AtomSchema
        Dim Name As String
        Dim Drs As Long
        Dim Aux As String
    End Structure
    ''' <summary>
    ''' Declared without bounds, so it must be ReDimmed before any element is used.
    ''' </summary>
    Public Atom() As AtomSchema
    ''' <summary>
    ''' Upper bound shared by Table1 and Table2, giving each slots 0 to 17. TableSet fills 1 to 16,
    ''' blanks 17 and never sets 0.
    ''' </summary>
    Private Const Arraymax1 = 17
    Public Table1(Arraymax1) As String

    Public Table2(Arraymax1) As String
    Public gstrPriterName As String
    Public gstrPrintMode As String
    ''' <summary>
    ''' Output of every MakeTagData variant. Each call ReDims it without Preserve, so the previous
    ''' element is lost unless it was copied or appended first.
    ''' </summary>
    Public gbiData() As Byte
    ''' <summary>
    ''' Result of AddByte, replaced on each call.
    ''' </summary>
    Public gAddByte() As Byte
    Public gstrPath As String
    ''' <summary>
    ''' Table1 lists each kana row with full-width spaces between the characters, and row 16 holds
    ''' contracted pairs with no separator. Table2 holds romanized letters for the row with the same
    ''' index. This must run before either table is read, since their slots start as Nothing.
    ''' </summary>
    Public Sub TableSet()
        Table1(1) = "ア" + "　" + "イ" + "　" + "ウ" + "　" + "エ" + "　" + "オ" + "　" + "ァ" + "　" + "ィ" + "　" + "ェ" + "　" + "ォ"
        Table1(2) = "カ" + "　" + "キ" + "　" + "ク" + "　" + "ケ" + "　" + "コ"
        Table1(3) = "ガ" + "　" + "ギ" + "　" + "グ" + "　" + "ゲ" + "　" + "ゴ"
        Table1(4) = "サ" + "　" + "シ" + "　" + "ス" + "　" + "セ" + "　" + "ソ"
        Table1(5) = "ザ" + "　" + "ジ" + "　" + "ズ" + "　" + "ゼ" + "　" + "ゾ"
        Table1(6) = "タ" + "　" + "チ" + "　" + "ツ" + "　" + "テ" + "　" + "ト"
        Table1(7) = "ダ" + "　" + "ヂ" + "　" + "ヅ" + "　" + "デ" + "　" + "ド"
        Table1(8) = "ナ" + "　" + "ニ" + "　" + "ヌ" + "　" + "ネ" + "　" + "ノ"
        Table1(9) = "ハ" + "　" + "ヒ" + "　" + "フ" + "　" + "ヘ" + "　" + "ホ"
        Table1(10) = "バ" + "　" + "ビ" + "　" + "ブ" + "　" + "ベ" + "　" + "ボ"
        Table1(11) = "パ" + "　" + "ピ" + "　" + "プ" + "　" + "ペ" + "　" + "ポ"
        Table1(12) = "マ" + "　" + "ミ" + "　" + "ム" + "　" + "メ" + "　" + "モ"
        Table1(13) = "ヤ" + "　" + "ユ" + "　" + "ヨ" + "　" + "ャ" + "　" + "ュ" + "　" + "ョ"
        Table1(14) = "ラ" + "　" + "リ" + "　" + "ル" + "　" + "レ" + "　" + "ロ"
        Table1(15) = "ワ" + "　" + "ヲ" + "　" + "ン"
        Table1(16) = "キヤ" + "キユ" + "キヨ" + "シヤ" + "シユ" + "シヨ" + "チヤ" + "チユ" + "チヨ" + "ニヤ" + "ニユ" + "ニヨ" + "ヒヤ" + "ヒユ" + "ヒヨ" + "ミヤ" + "ミユ" + "ミヨ" + "リヤ" + "リユ" + "リヨ" + "ギヤ" + "ギユ" + "ギヨ" + "ジヤ" + "ジユ" + "ジヨ" + "ヂヤ" + "ヂユ" + "ヂヨ" + "ビヤ" + "ビユ" + "ビヨ" + "ピヤ" + "ピユ" + "ピヨ"
        Table1(Arraymax1) = ""
        Table2(1) = "a" + " " + "i" + " " + "u" + " " + "e" + " " + "o" + " " + "wawiwewo"
        Table2(2) = "kakikukeko"
        Table2(3) = "gagigugego"
        Table2(4) = "sasisuseso"
        Table2(5) = "zajizuzezo"
        Table2(6) = "tatituteto"
        Table2(7) = "dajizudedo"
        Table2(8) = "naninuneno"
        Table2(9) = "hahifuheho"
        Table2(10) = "babibubebo"
        Table2(11) = "papipupepo"
        Table2(12) = "mamimumemo"
        Table2(13) = "yayuyoyayuyo"
        Table2(14) = "rarirurero"
        Table2(15) = "wawonn"
        Table2(16) = "yayuyoyayuyoyayuyoyayuyoyayuyoyayuyoyayuyoyayuyoyayuyoyayuyoyayuyoyayuyoyayuyo"
        Table2(Arraymax1) = ""
    End Sub
    ''' <summary>
    ''' Linear scan in index order: the first entry whose TagCode equals strTag wins, and "XX" is
    ''' returned when none matches. An empty strTag matches the first unfilled slot and returns its
    ''' Nothing TagVR.
    ''' </summary>
    Public Function GetVR(ByVal strTag As String) As String
        Dim Idx As Integer
        GetVR = "XX"
        For Idx = 0 To 2000
            If TagItem(Idx).TagCode = strTag Then
                GetVR = TagItem(Idx).TagVR
                Exit For
            End If
        Next Idx
    End Function
    ''' <summary>
    ''' Reads Key as an unsigned little-endian integer and returns it as decimal text. Only 2-byte
    ''' and 4-byte arrays (UBound 1 or 3) are decoded. Arrays with one byte or none return "", and
    ''' other sizes skip the Select, leaving mny at 0, so they return "0". Example: {&amp;H2C,
    ''' &amp;H01} gives 1*256 + 44 = "300".
    ''' </summary>
    Public Function GetNum(ByVal Key() As Byte) As String
        Dim lgt As Long
        Dim mny As Long
        Dim Res As String
        lgt = UBound(Key)
        GetNum = ""
        If lgt < 1 Then
            Exit Function
        End If
        Res = ""


        Debug.Print("lgt=" & CStr(lgt))
        Select Case lgt
            Case 1
                mny = CLng(Key(1)) * 256 + CLng(Key(0))
            Case 3
                ' Long holds the full unsigned 32-bit range, so a top byte of &HFF still fits.
                mny = CLng(Key(3)) * 256 * 256 * 256 + CLng(Key(2)) * 256 * 256 + CLng(Key(1)) * 256 + CLng(Key(0))
        End Select

        Res = CStr(mny)

        GetNum = Res

    End Function
    ''' <summary>
    ''' Mode 0 appends each byte's hex digits without padding, so {&amp;H05, &amp;H1A} gives "51A".
    ''' Mode 1 turns each byte into a character through Chr. Any other Mode, or an array with fewer
    ''' than two bytes, returns "".
    ''' </summary>
    Public Function GetString(ByVal Key() As Byte, ByVal Mode As Byte) As String
        Dim lgt As Long
        Dim Idy As Long
        Dim Res As String
        lgt = UBound(Key)
        GetString = ""
        If lgt < 1 Then
            Exit Function
        End If
        Res = ""
        For Idy = 0 To lgt
            Select Case Mode
                Case 0
                    Res = Res + Hex(Key(Idy))
                Case 1
                    Res = Res + Chr(Key(Idy))
            End Select
        Next Idy
        GetString = Res
    End Function
    ''' <summary>
    ''' The first letter of strMode picks how codes become text. U reads each four hex digits as a
    ''' UTF-16 code unit, and S reads them as a code for Chr. J reads them as a JIS byte pair, and A
    ''' reads each two characters as a JIS byte pair; J and A pairs are then converted to Shift_JIS.
    ''' Input is narrowed first, so full-width digits work. Empty input or a length that is not a
    ''' multiple of the group size returns "".
    ''' </summary>
    Public Function A2K(ByVal strkey As String, ByVal strMode As String) As String
        Dim BaseS As Integer
        Dim BaseM As Integer
        Dim cl As String
        Dim Ret As String
        Dim Ah As String
        Dim Al As Integer
        Dim rh As String
        Dim rl As String
        Dim Bm As Integer
        A2K = ""
        If strkey = "" Then
            Exit Function
        End If
        cl = UCase(Left(strMode, 1))
        ' The negated class rejects any single character other than A, J, S or U. UCase above
        ' makes lowercase mode letters valid.
        If cl Like "[!AJSU]" Then
            Exit Function
        End If
        strkey = StrConv(strkey, VbStrConv.Narrow)
        Dim Slen As Integer
        Slen = Len(strkey)
        If cl = "A" Then
            ' A consumes two characters per code (one per JIS byte); the other modes consume four
            ' hex digits.
            BaseM = 2
        Else
            BaseM = 4
        End If
        If Slen Mod BaseM <> 0 Then
            Exit Function
        End If
        Ret = ""
        For BaseS = 1 To Slen \ BaseM
            Ah = Mid(strkey, (BaseS - 1) * BaseM + 1, BaseM)
            Select Case cl
                Case "U"
                    Ret = Ret + ChrW(Val("&H" & Ah))
                Case "S"
                    Ret = Ret + Chr(Val("&H" & Ah))
                Case Else
                    Select Case cl
                        Case "A"
                            Al = Asc(Left(Ah, 1))
                            Bm = Asc(Right(Ah, 1))
                        Case "J"
                            Al = Val("&H" & Left(Ah, 2))
                            Bm = Val("&H" & Right(Ah, 2))
                        Case Else
                            Ret = ""
                    End Select
                    ' Shift_JIS lead byte: two JIS rows share each lead byte. Rows below &H5F land
                    ' in &H81-&H9F, and later rows start at &HE0. Example: JIS &H3021 has Al =
                    ' &H30, so rh = (48+1)\2 + &H70 = 24 + 112 = &H88.
                    rh = Hex((Al + 1) \ 2 + If(Al < &H5F, &H70, &HB0))
                    ' The trail byte depends on row parity. Even rows add &H7E; odd rows add &H1F,
                    ' or &H20 from &H60 up, which skips &H7F. Continuing the example, &H30 is
                    ' even, so rl = &H21 + &H7E = &H9F, giving &H889F.
                    rl = Hex(Bm + If(Al Mod 2 = 0, &H7E, If(Bm < &H60, &H1F, &H20)))
                    ' Chr turns the combined code into a character, so the result depends on the
                    ' code page Chr uses matching Shift_JIS.
                    Ret = Ret & Chr("&H" & rh & rl)
            End Select
        Next BaseS

        A2K = Ret
    End Function
    ''' <summary>
    ''' Inverse of A2K. Each character of the widened input becomes: U, the hex of its UTF-16 code;
    ''' S, the hex of its Asc code; J, four hex digits of its JIS code; or A, two characters whose
    ''' codes are the JIS bytes. Widening turns ASCII and half-width katakana into full-width forms
    ''' first. A rejected mode or empty input exits before K2A is assigned, so the result is Nothing
    ''' rather than "".
    ''' </summary>
    Public Function K2A(ByVal strkey As String, ByVal strMode As String) As String
        Dim lsplLen As Integer
        Dim Ret As String
        Ret = ""
        Dim Bytems As Integer, BytemE As Integer
        Dim refss As String
        Dim rh As Integer
        Dim rl As Integer
        Dim Bytels As String, BytelE As String
        Dim BytelBase As Integer
        Dim BaseI As Integer
        Dim cl As String
        Dim strtmp As String
        cl = UCase(Left(strMode, 1))
        If cl Like "[!AJSU]" Then
            Exit Function
        End If
        If strkey = "" Then
            Exit Function
        End If
        strkey = StrConv(strkey, VbStrConv.Wide)
        lsplLen = Len(strkey)
        strtmp = ""
        For BaseI = 1 To lsplLen
            refss = Mid(strkey, BaseI, 1)
            Select Case cl
                Case "U"
                    strtmp = strtmp + Hex(AscW(refss))
                Case "S"
                    strtmp = strtmp + Hex(Asc(refss) And &HFFFF)
                Case Else
                    ' The mask keeps the low 16 bits, so Hex gives at most four digits. The
                    ' two-digit split below expects a double-byte character.
                    refss = Hex(Asc(refss) And &HFFFF)
                    rh = CInt(Val("&H" & Left(refss, 2)))
                    rl = CInt(Val("&H" & Right(refss, 2)))
                    ' Lead bytes below &HA0 come from the lower JIS rows (offset &H70) and the
                    ' rest from higher rows (offset &HB0), undoing A2K's split.
                    BytelBase = If(rh < &HA0, &H70, &HB0)
                    ' Trail bytes up to &H9E belong to odd JIS rows: the row is (rh - base)*2 - 1,
                    ' and the trail offset is &H1F, or &H20 from &H80 up. Trail bytes from &H9F
                    ' belong to even rows and subtract &H7E. Example: &H889F gives row (&H88 -
                    ' &H70)*2 = &H30 and column &H9F - &H7E = &H21, which is JIS &H3021 again.
                    Select Case rl
                        Case Is <= &H9E
                            Bytems = 1
                            BytemE = If(rl < &H80, &H1F, &H20)
                        Case Else
                            Bytems = 0
                            BytemE = &H7E
                    End Select
                    Bytels = Hex((rh - BytelBase) * 2 - Bytems)
                    BytelE = Hex(rl - BytemE)
                    Select Case cl
                        Case "A"
                            strtmp = strtmp & Chr("&H" & Bytels) & Chr("&H" & BytelE)
                        Case "J"
                            strtmp = strtmp & Bytels & BytelE
                    End Select
            End Select
        Next BaseI
        Ret = strtmp

        K2A = Ret
    End Function

    ''' <summary>
    ''' Clamps the start to 1 when intCount exceeds the length. For "ABC" with 5, the start is -1,
    ''' clamped to 1, and Mid returns "ABC".
    ''' </summary>
    Public Function GetRightString(ByVal strText As String, ByVal intCount As Integer) As String
        Dim lintStart As Integer
        lintStart = Len(strText) - intCount + 1
        If lintStart <= 0 Then
            lintStart = 1
        End If
        GetRightString = Mid$(strText, lintStart, intCount)
    End Function

    ''' <summary>
    ''' Caps the count at the string length, so asking for too many characters returns the whole
    ''' string.
    ''' </summary>
    Public Function GetLeftString(ByVal strText As String, ByVal intCount As Integer) As String
        Dim lintLength As Integer
        Dim lintStrLen As Integer
        lintStrLen = Len(strText)
        If lintStrLen <= intCount Then
            lintLength = lintStrLen
        Else
            lintLength = intCount
        End If
        GetLeftString = Mid$(strText, 1, lintLength)
    End Function
    ''' <summary>
    ''' Encodes to Shift_JIS, then decodes iByteSize bytes from 1-based byte iStart, so each
    ''' full-width character counts two positions. A range past the encoded bytes makes GetString
    ''' throw.
    ''' </summary>
    Public Function MidB(ByVal stTarget As String, _
           ByVal iStart As Integer, _
           ByVal iByteSize As Integer) As String
        ' -- 対象となる文字列をＳＪＩＳに変換
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim b() As Byte = enc.GetBytes(stTarget)

        ' -- バイト数指定で切り出し
        Return enc.GetString(b, iStart - 1, iByteSize)
    End Function
    ''' <summary>
    ''' Decodes the last iByteSize bytes. An iByteSize larger than the byte length gives a negative
    ''' index, and GetString throws.
    ''' </summary>
    Public Function RightB(ByVal stTarget As String, _
           ByVal iByteSize As Integer) As String
        ' -- 対象となる文字列をＳＪＩＳに変換
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim b() As Byte = enc.GetBytes(stTarget)
        ' -- バイト数指定で切り出し
        Return enc.GetString(b, b.Length - iByteSize, iByteSize)
    End Function
    ''' <summary>
    ''' 対象となる文字列をバイトで切り出す
    ''' </summary>
    ''' <param name="stTarget">対象となる文字列</param>
    ''' <param name="iStart">開始位置（バイト指定）</param>
    Public Function MidB(ByVal stTarget As String, _
            ByVal iStart As Integer) As String
        ' -- 対象文字列をＳＪＩＳに変換
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' Decodes from byte iStart to the end. The count b.Length - iStart + 1 covers exactly the
        ' remaining bytes: 10 bytes from position 4 gives 7.
        Dim b() As Byte = enc.GetBytes(stTarget)
        ' -- 文字列をバイト数指定で切り出し
        Return enc.GetString(b, iStart - 1, b.Length - iStart + 1)
    End Function

    ''' <summary>
    ''' 対象となる文字列を左からバイトで切り出す
    ''' </summary>
    ''' <param name="stTarget">対象となる文字列</param>
    ''' <param name="iByteSize">切り出すバイト数</param>
    Public Function LeftB(ByVal stTarget As String, _
            ByVal iByteSize As Integer) As String
        ' Uses the three-argument MidB from byte 1, so an iByteSize beyond the Shift_JIS length
        ' throws instead of being clamped as in GetLeftString.
        LeftB = MidB(stTarget, 1, iByteSize)
        Exit Function
    End Function
    ''' <summary>
    ''' Joins PrimByte and then SecnByte into a new gAddByte. Both must be allocated, since UBound
    ''' on Nothing throws. Example: 4 bytes (UBound 3) plus 2 bytes (UBound 1) gives UBound 5, six
    ''' bytes, with SecnByte starting at index 4.
    ''' </summary>
    Public Sub AddByte(ByRef PrimByte() As Byte, ByRef SecnByte() As Byte)
        Dim SrcByte1() As Byte
        Dim lmny As Integer
        Dim lmny2 As Integer
        lmny = UBound(PrimByte)
        lmny2 = UBound(SecnByte)
        ReDim SrcByte1(lmny + lmny2 + 1)
        Dim Idx As Integer
        For Idx = 0 To lmny
            SrcByte1(Idx) = PrimByte(Idx)
        Next Idx
        For Idx = 0 To lmny2
            SrcByte1(lmny + 1 + Idx) = SecnByte(Idx)
        Next Idx
        ReDim gAddByte(lmny + lmny2 + 1)
        Array.Copy(SrcByte1, gAddByte, lmny + lmny2 + 2)
    End Sub
    ''' <summary>
    ''' Builds a little-endian element in gbiData. Bytes 0-3 hold the two four-hex-digit tag
    ''' strings, each stored low byte first. Bytes 4-7 hold the payload length, and the payload
    ''' starts at byte 8. An odd payload is padded to even length: with a zero byte when the text
    ''' starts with "1.2.", otherwise with a space.
    ''' </summary>
    Public Sub MakeTagData(ByVal strTag1 As String, ByVal strTag2 As String, ByVal strData As String)
        Dim intLen As Integer
        Dim Q As Integer
        ' Measured in Shift_JIS bytes, so full-width characters count twice.
        intLen = LenB(strData)
        If intLen Mod 2 = 1 Then
            If GetLeftString(strData, 4) = "1.2." Then
                strData = strData + Chr(0)
                intLen = intLen + 1
            Else
                strData = strData + Space(1)
                intLen = intLen + 1
            End If
        End If
        ReDim gbiData(intLen + 7)
        ' strTag1 "0008" gives byte 0 = &H08 (characters 3-4) and byte 1 = &H00 (characters 1-2).
        gbiData(0) = CByte("&H" & Mid(strTag1, 3, 2))
        gbiData(1) = CByte("&H" & Mid(strTag1, 1, 2))
        gbiData(2) = CByte("&H" & Mid(strTag2, 3, 2))
        gbiData(3) = CByte("&H" & Mid(strTag2, 1, 2))
        ' Splits the length into four bytes by repeated division. For 300, bytes 7 and 6 are 0,
        ' byte 5 is Int(300/256) = 1, and byte 4 is 300 Mod 256 = 44.
        gbiData(7) = Int(intLen / 256 / 256 / 256)
        gbiData(6) = Int((intLen - gbiData(7) * 256 * 256 * 256) / 256 / 256)
        gbiData(5) = Int((intLen - gbiData(7) * 256 * 256 * 256 - gbiData(6) * 256 * 256) / 256)
        gbiData(4) = intLen Mod 256
        ' An empty payload leaves only the 8-byte header with length 0.
        If intLen > 0 Then
            ' The padded string is re-encoded, so its byte count equals intLen and fills indexes 8
            ' to intLen+7 exactly.
            Dim bytValue() As Byte = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strData)
            For Q = 1 To intLen
                gbiData(7 + Q) = bytValue(Q - 1)
            Next Q
        End If
    End Sub
    ''' <summary>
    ''' Stores a fixed two-byte number, low byte first: "300" gives byte 8 = 44 and byte 9 = 1. Val
    ''' reads leading digits, so non-numeric text gives 0. Values outside 0 to 65535 make a Byte
    ''' assignment overflow.
    ''' </summary>
    Public Sub MakeTagDataUS(ByVal strTag1 As String, ByVal strTag2 As String, ByVal strData As String)
        Dim intLen As Integer
        intLen = 2
        ReDim gbiData(9)
        gbiData(0) = CByte("&H" & Mid(strTag1, 3, 2))
        gbiData(1) = CByte("&H" & Mid(strTag1, 1, 2))
        gbiData(2) = CByte("&H" & Mid(strTag2, 3, 2))
        gbiData(3) = CByte("&H" & Mid(strTag2, 1, 2))
        gbiData(7) = 0
        gbiData(6) = 0
        gbiData(5) = 0
        gbiData(4) = 2
        Dim lngx As Integer
        lngx = CInt(Val(strData))
        gbiData(8) = lngx Mod 256
        gbiData(9) = Int(Val(strData) / 256)
    End Sub
    ''' <summary>
    ''' Big-endian counterpart of MakeTagData. The four header bytes come in reverse order: bytes
    ''' 0-1 hold strTag2 and bytes 2-3 hold strTag1, each high byte first. The length is most
    ''' significant first. Odd payloads are always padded with a zero byte.
    ''' </summary>
    Public Sub MakeTagDataBig(ByVal strTag1 As String, ByVal strTag2 As String, ByVal strData As String)
        Dim intLen As Integer
        Dim Q As Integer
        intLen = LenB(strData)
        If intLen Mod 2 = 1 Then
            strData = strData + Chr(0)
            intLen = intLen + 1
        End If
        ReDim gbiData(intLen + 7)
        gbiData(3) = CByte("&H" & Mid(strTag1, 3, 2))
        gbiData(2) = CByte("&H" & Mid(strTag1, 1, 2))
        gbiData(1) = CByte("&H" & Mid(strTag2, 3, 2))
        gbiData(0) = CByte("&H" & Mid(strTag2, 1, 2))
        ' For a length of 300, bytes 4 to 7 become 0, 0, 1, 44.
        gbiData(4) = Int(intLen / 256 / 256 / 256)
        gbiData(5) = Int((intLen - gbiData(4) * 256 * 256 * 256) / 256 / 256)
        gbiData(6) = Int((intLen - gbiData(4) * 256 * 256 * 256 - gbiData(5) * 256 * 256) / 256)
        gbiData(7) = intLen Mod 256
        If intLen > 0 Then
            Dim bytValue() As Byte = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strData)
            For Q = 1 To intLen
                gbiData(7 + Q) = bytValue(Q - 1)
            Next Q
        End If
    End Sub
    ''' <summary>
    ''' Uses MakeTagDataBig's header order with a two-byte value stored high byte first. "300" gives
    ''' byte 8 = 1 and byte 9 = 44, and the same 0 to 65535 range applies.
    ''' </summary>
    Public Sub MakeTagDataUSBig(ByVal strTag1 As String, ByVal strTag2 As String, ByVal strData As String)
        Dim intLen As Integer
        intLen = 2
        ReDim gbiData(9)
        gbiData(3) = CByte("&H" & Mid(strTag1, 3, 2))
        gbiData(2) = CByte("&H" & Mid(strTag1, 1, 2))
        gbiData(1) = CByte("&H" & Mid(strTag2, 3, 2))
        gbiData(0) = CByte("&H" & Mid(strTag2, 1, 2))
        gbiData(4) = 0
        gbiData(5) = 0
        gbiData(6) = 0
        gbiData(7) = 2
        Dim lngx As Integer
        lngx = CInt(Val(strData))
        gbiData(9) = lngx Mod 256
        gbiData(8) = Int(Val(strData) / 256)
    End Sub
    ''' <summary>
    ''' Stores a four-byte value, low byte first. "70000" gives bytes 11 down to 8 as 0, 1, 17, 112,
    ''' since 65536 + 17*256 + 112 = 70000. Negative values overflow the byte assignments.
    ''' </summary>
    Public Sub MakeTagDataUL(ByVal strTag1 As String, ByVal strTag2 As String, ByVal strData As String)
        Dim lngx As Integer
        lngx = CInt(Val(strData))
        ReDim gbiData(11)
        gbiData(0) = CByte("&H" & Mid(strTag1, 3, 2))
        gbiData(1) = CByte("&H" & Mid(strTag1, 1, 2))
        gbiData(2) = CByte("&H" & Mid(strTag2, 3, 2))
        gbiData(3) = CByte("&H" & Mid(strTag2, 1, 2))
        gbiData(7) = 0
        gbiData(6) = 0
        gbiData(5) = 0
        gbiData(4) = 4
        gbiData(11) = Int(lngx / 256 / 256 / 256)
        gbiData(10) = Int((lngx - gbiData(11) * 256 * 256 * 256) / 256 / 256)
        gbiData(9) = Int((lngx - gbiData(11) * 256 * 256 * 256 - gbiData(10) * 256 * 256) / 256)
        gbiData(8) = lngx Mod 256
    End Sub
    ''' <summary>
    ''' Like the tags, strData is four hex digits stored low byte first: "0102" gives byte 8 =
    ''' &amp;H02 and byte 9 = &amp;H01. The length is always 2.
    ''' </summary>
    Public Sub MakeTagDataHex(ByVal strTag1 As String, ByVal strTag2 As String, ByVal strData As String)
        ReDim gbiData(9)
        gbiData(0) = CByte("&H" & Mid(strTag1, 3, 2))
        gbiData(1) = CByte("&H" & Mid(strTag1, 1, 2))
        gbiData(2) = CByte("&H" & Mid(strTag2, 3, 2))
        gbiData(3) = CByte("&H" & Mid(strTag2, 1, 2))
        gbiData(4) = 2
        gbiData(5) = 0
        gbiData(6) = 0
        gbiData(7) = 0
        gbiData(8) = CByte("&H" & Mid(strData, 3, 2))
        gbiData(9) = CByte("&H" & Mid(strData, 1, 2))
    End Sub
    ''' <summary>
    ''' Shift_JIS byte length, which the padding in MakeTagData and MakeTagDataBig relies on. ASCII
    ''' counts one byte and full-width characters two, so "Aア" is 3.
    ''' </summary>
    Public Function LenB(ByVal stTarget As String) As Integer
        ' -- 対象となる文字列をＳＪＩＳに変換
        Dim bytTarget() As Byte
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        bytTarget = enc.GetBytes(stTarget)
        Return bytTarget.Length
    End Function
End Module

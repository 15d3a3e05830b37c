Namespace GalteZa.Common
Public Class DLEncDec

    Public Enum KeyCodeValues_Enum
        KeyCode_Xor = 1
        KeyCode_Random = 2
        KeyCode_Combined = KeyCode_Xor Or KeyCode_Random
    End Enum

    Private mvarKeyCode As String
    Private mvarMethodCode As Integer
    Private Crc32Table(255) As Long
    Private prp_DebugMode As Boolean
    Private prp_MethodCode As Integer
    Private prp_KeyCode As String

    Public Property DebugMode As Boolean
        Get
            Return prp_DebugMode
        End Get
        Set(ByVal newValue As Boolean)
            prp_DebugMode = newValue
        End Set
    End Property

    Public Property MethodCode As Integer
        Get
            Return prp_MethodCode
        End Get
        Set(ByVal newValue As Integer)
            prp_MethodCode = newValue
        End Set
    End Property

    Public Property KeyCode As String
        Get
            Return prp_KeyCode
        End Get
        Set(ByVal newKeyCode As String)
            prp_KeyCode = newKeyCode
        End Set
    End Property

    Public Function String2Hex(ByVal st As String) As String
        ' Routine:      StringToHex
        ' Purpose:      Convert Unicode string to Hex string
        ' Parameters:   String: input string
        ' Returns:      Hex string
        Dim hc As String
        Dim aux As String
        Dim i As Long
        Dim sRet As String = ""
        For i = 1 To Len(st)
            hc = Hex(AscW(Mid(st, i, 1)))
            aux = StrDup(4 - Len(hc), "0")
            aux = aux & hc
            sRet = sRet & aux
        Next i
        Return sRet

    End Function

    Public Function Hex2String(ByVal st As String) As String
        ' Routine:      HexToString
        ' Purpose:      Convert Hex string to Unicode string
        ' Parameters:   String: input string
        ' Returns:      Unicode string

        Dim l As Long
        Dim i As Long
        Dim sRet As String = ""
        For i = 1 To Len(st) - 1 Step 4
            l = Hex2Long(Mid(st, i, 4))
            sRet = sRet & ChrW(l)
        Next i
        Return sRet

    End Function

    Public Function Long2Hex(ByVal l As Long, ByVal LeadingZeros As Integer) As String
        ' Purpose:      Convert Long to Right Justified Hex With Leading Zeros
        ' Parameters:   Long: input value
        ' LeadingZeros: number of leading zeros
        ' Returns:      Hex String
        Dim aux As String
        Dim sRet As String
        aux = Hex(l)
        sRet = StrDup(LeadingZeros - Len(aux), "0")
        sRet = sRet & aux
        Return sRet
    End Function

    Private Function AddChecksum(ByVal st As String) As String
        ' Purpose:      Append BCC String to end of St
        ' Parameters:   st: string to append BCC to
        ' Returns:      st + BCC + LRC
        Dim cmp As String
        Dim lrc As String
        Dim sRet As String
        cmp = Compute(st)
        lrc = Long2Hex(Len(cmp), 4)
        sRet = st + cmp + lrc
        Return sRet
    End Function

    Private Function InitCrc32(Optional ByVal Seed As Long = &HEDB88320, Optional ByVal Precondition As Long = &HFFFFFFFF) As Long
        On Error Resume Next
        Dim iBit As Integer
        Dim iCrc As Integer
        Dim lTempCrc As Long
        Dim lAnd As Long

        For iCrc = 0 To 255
            lTempCrc = iCrc
            For iBit = 0 To 7
                lAnd = lTempCrc And &HFFFFFFFE
                lAnd = lAnd \ 2
                lAnd = lAnd And &H7FFFFFFF
                If lTempCrc And &H1 Then
                    lTempCrc = lAnd Xor Seed
                Else
                    lTempCrc = lAnd
                End If
            Next

            Crc32Table(iCrc) = lTempCrc
        Next

        Return Precondition
    End Function

    Private Function AddCrc32(ByVal Item As String, ByVal CRC32 As Long) As Long
        On Error Resume Next
        Dim jCrc As Integer
        Dim thisByte As Byte

        Dim Crc32TableIndex As Long
        Dim lAnd As Long
        Dim TableEntry As Long

        For jCrc = 1 To Len(Item)
            thisByte = Asc(Mid$(Item, jCrc, 1))

            lAnd = CRC32 And &HFFFFFF00
            lAnd = lAnd \ &H100
            lAnd = lAnd And &HFFFFFF

            Crc32TableIndex = CRC32 And &HFF
            Crc32TableIndex = Crc32TableIndex Xor thisByte

            TableEntry = Crc32Table(Crc32TableIndex)
            CRC32 = lAnd Xor TableEntry
        Next

        Return CRC32
    End Function

    Private Function GetCrc32(ByVal CRC32 As Long) As Long
        On Error Resume Next
        Return (CRC32 Xor &HFFFFFFFF)
    End Function

    Public Function Hex2Long(ByVal s As String) As Long
        ' Purpose:      Convert Hex string (1-8 digits) to Long
        ' Parameters:   String: input string
        ' Returns:      Long
        Hex2Long = CLng(Val("&h" & s))
    End Function

    Public Function Hex2Byte(ByVal s As String) As Byte
        ' Purpose:      Convert Hex string (2 digits) to Byte
        ' Parameters:   String: input string
        ' Returns:      Byte
        Hex2Byte = CByte(Val("&h" & s))
    End Function

    Public Function Compute(ByVal ToGet As String) As String
        On Error Resume Next
        Dim crc32 As Integer
        crc32 = InitCrc32()
        crc32 = AddCrc32(ToGet, crc32)
        crc32 = GetCrc32(crc32)
        Return Hex(crc32).ToString
    End Function

    Private Function ValidateKey(ByRef sKeyString As String) As Integer
        ' Purpose:      Validate that assembled key data string is not corrupt
        ' Returns:      0 = Key Assembly Complete
        '               1 = Key Assembly Needed more Data

        If sKeyString = "" Then
            ValidateKey = 1
            Exit Function
        End If

        On Error GoTo ErrHandler
        Dim lCRCLength As Long
        Dim sCRCString As String
        Dim sReportedCRC As String
        Dim sDataString As String
        lCRCLength = Hex2Long(Right(sKeyString, 4))               ' Get reported CRC Length
        If lCRCLength < 1 Then
            ' something is wrong
            Err.Raise(5555, "Validate.Key", "Invalid CRC Length")
        End If
        Dim sTemp As String
        sTemp = Left(sKeyString, Len(sKeyString) - 4)             ' Remove LRC from string
        sDataString = Left(sKeyString, Len(sKeyString) - 4 - lCRCLength)   ' Remove reported CRC from String
        sReportedCRC = Right$(sTemp, CInt(lCRCLength))            ' Extract reported CRC from String
        sCRCString = Compute(sDataString)                         ' Calculate CRC off what should be data

        If sReportedCRC = sCRCString Then                         ' if calculated CRC = reported Then
            ValidateKey = 0                                           '    Assembly Complete
            sKeyString = sDataString
        Else
            ValidateKey = 1                                           ' else wasn't ready to validate
        End If
        Exit Function
ErrHandler:
        ValidateKey = 1
    End Function

    Public Function GenerateKey(ByVal KeyLength As Integer, Optional ByVal FullRange As Boolean = False) As String
        ' Purpose:      Generate random key string
        ' Parameters:   KeyLength: length of key
        ' Returns:      key
        Dim iChar As Byte
        Dim sKey As String = ""

        Dim i As Integer
        Dim st As String

        Randomize()

        For i = 1 To KeyLength
            If FullRange Then
                iChar = CByte((Rnd() * 254) + 1)
            Else
                iChar = CByte((Rnd() * 74) + 48)
            End If

            sKey = sKey & Chr(iChar)
        Next i

        st = sKey

        Return st

    End Function

    Public Function DLDecrypt(ByVal dSTR As String, ByVal KeyCode As KeyCodeValues_Enum, Optional ByVal ForceKey As String = "", Optional ByVal RandomStringLength As Integer = 5, Optional ByVal StringIsReadable As Boolean = False) As String

        Dim ichar As Byte
        Dim i As Integer
        Dim j As Integer
        Dim DeCryptChr As Byte
        Dim pChr As Byte

        Dim xStr As String
        Dim SubKey As String
        Dim ckResults As Integer
        Dim UCFlag As Long = 0

        If StringIsReadable = True Then

            ckResults = ValidateKey(dSTR)

            If ckResults <> 0 Then
                Return ""
            Else
                dSTR = Hex2String(dSTR)
            End If

        End If

        If ForceKey = "" Then
            ForceKey = "DOC" ' Must have something in the ForceKey for the reversed  Xor to work properly...
        End If

        j = 1
        Dim sResults As String

        xStr = ""
        If KeyCode = KeyCodeValues_Enum.KeyCode_Xor Then
            For i = 1 To Len(dSTR)
                ichar = Asc(Mid(dSTR, i, 1)) 'Integer
                pChr = Asc(Mid(ForceKey, j, 1)) 'Passphrase character
                DeCryptChr = ichar Xor pChr
                If ichar = pChr Then DeCryptChr = ichar 'Reverses what seems like improper response [should be bug in XOR operator].
                If DeCryptChr > 127 Then UCFlag += 1
                xStr = xStr & Chr(DeCryptChr)
                j = j + 1
                If j > Len(ForceKey) Then j = 1
            Next
        End If

        If KeyCode = KeyCodeValues_Enum.KeyCode_Random Then
            If RandomStringLength > 0 Then
                SubKey = Mid$(dSTR, 1, RandomStringLength)
            Else
                RandomStringLength = 5
                SubKey = Mid$(dSTR, 1, RandomStringLength)
            End If
            xStr = ""
            j = 1
            For i = RandomStringLength + 1 To Len(dSTR)
                ichar = Asc(Mid(dSTR, i, 1)) 'Integer
                pChr = Asc(Mid(SubKey, j, 1)) 'Passphrase character
                DeCryptChr = ichar Xor pChr
                If ichar = pChr Then DeCryptChr = ichar 'Reverses what seems like improper response [should be bug in XOR operator].
                xStr = xStr & Chr(DeCryptChr)
                j = j + 1
                If j > Len(SubKey) Then j = 1
            Next
        End If

        If KeyCode = KeyCodeValues_Enum.KeyCode_Combined Then
            xStr = ""
            Dim tStr As String = DLDecrypt(dSTR, KeyCodeValues_Enum.KeyCode_Random, , RandomStringLength, False)
            xStr = DLDecrypt(tStr, KeyCodeValues_Enum.KeyCode_Xor, ForceKey, 5, False)
        End If

        sResults = xStr

        If UCFlag > 0 And DebugMode = True Then
            MsgBox("Potential UNICODE Problem: " & UCFlag & " chars")
        End If
        DLDecrypt = sResults
    End Function

    Public Function Encrypt(ByVal eSTR As String, ByVal KeyCode As KeyCodeValues_Enum, Optional ByVal ForceKey As String = "", Optional ByVal RandomStringLength As Integer = 0, Optional ByVal MakeReadable As Boolean = False) As String

        Dim ichar As Byte
        Dim i As Long
        Dim j As Integer
        Dim CryptChr As Byte
        Dim pChr As Byte
        Dim SubKey As String, xStr As String

        Dim UCFlag As Long = 0

        If ForceKey = "" Then
            ForceKey = "DOC" ' Must have something in the ForceKey for the reversed  Xor to work properly...
        End If

        j = 1
        xStr = ""
        If KeyCode = KeyCodeValues_Enum.KeyCode_Xor Then
            For i = 1 To Len(eSTR)
                ichar = Asc(Mid(eSTR, i, 1)) 'Integer
                pChr = Asc(Mid(ForceKey, j, 1)) 'Passphrase character
                CryptChr = ichar Xor pChr
                If ichar = pChr Then CryptChr = ichar 'Reverses what seems like improper response [should be bug in XOR operator].
                xStr = xStr & Chr(CryptChr)
                j = j + 1
                If j > Len(ForceKey) Then j = 1
            Next
        End If

        If KeyCode = KeyCodeValues_Enum.KeyCode_Random Then
            If RandomStringLength > 0 Then
                SubKey = GenerateKey(RandomStringLength)
            Else
                SubKey = GenerateKey(5)
            End If

            xStr = SubKey
            j = 1
            For i = 1 To Len(eSTR)
                ichar = Asc(Mid(eSTR, i, 1)) 'Integer
                pChr = Asc(Mid(SubKey, j, 1)) 'Passphrase character
                CryptChr = ichar Xor pChr
                If ichar = pChr Then CryptChr = ichar 'Reverses what seems like improper response [should be bug in XOR operator].
                If CryptChr > 127 Then UCFlag += 1
                xStr = xStr & Chr(CryptChr)
                j = j + 1
                If j > Len(SubKey) Then j = 1
            Next
        End If

        If KeyCode = KeyCodeValues_Enum.KeyCode_Combined Then
            xStr = ""
            xStr = Encrypt(eSTR, KeyCodeValues_Enum.KeyCode_Xor, ForceKey, 0, False)
            xStr = Encrypt(xStr, KeyCodeValues_Enum.KeyCode_Random, , RandomStringLength, False)
        End If

        If MakeReadable = True Then
            Dim tStr As String
            tStr = String2Hex(xStr)
            xStr = AddChecksum(tStr)
        End If

        Encrypt = xStr

        If UCFlag > 0 And DebugMode = True Then
            MsgBox("Potential UNICODE Problem: " & UCFlag & " chars")
        End If
    End Function

End Class
End Namespace

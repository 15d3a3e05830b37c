Option Compare Text

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text

Namespace GalteZa.Common
Public Class DLCommonFunctions



    'Structures/ EvtArgs
    Public Enum FilePathChooseMethodEnum
        'Instruction for how to act when several file paths match the same filename (aka Which to choose?)
        ChooseFirstFile
        ChooseLastFile
        ''' <summary>
        ''' Compares product version numbers, not file dates.
        ''' </summary>
        ChooseNewestFile
    End Enum
    Public Enum LastImportRunStatusEnum
        Init
        Success
        Fail
        PartialSucess
    End Enum
    ''' <summary>
    ''' An ID or ParentID of 0 means "none": a ParentID of 0 marks a root, and IDInList never finds
    ''' ID 0.
    ''' </summary>
    Public Structure HierarchyArray
        Dim ID As Int32
        Dim ParentID As Int32
        Dim Level As Int32
    End Structure
    Public Structure RowFieldDelimiters
        Dim Field As String
        Dim Row As String
        Dim TextQualifier As String
    End Structure
    ''' <summary>
    ''' Per-column type inferred so far and, for String columns, the longest text length seen.
    ''' </summary>
    Private Structure structDataTypes
        Dim DataType As Type
        Dim DataLength As Integer
        Dim isModified As Boolean
    End Structure

    ''' <summary>
    ''' Values are powers of two, so members can be combined as bit flags.
    ''' </summary>
    Public Enum ProductsEnum As Integer
        ClipTable = 1
        SQLStripes = 2
        DbFileExplorer = 4
        LogTableViewer = 8
        UcRepository = 16
    End Enum

    ''' <summary>
    ''' Raised synchronously on the calling thread, at 10, 20, 80 and 100 percent during
    ''' stringToDataTable.
    ''' </summary>
    Public Event ProgressChanged(ByVal progText As String, ByVal prComplete As Integer)

#Region "module variables and properties"
    Private MyLogger As DLLogger = New DLLogger
    Public Property LoggerObject() As DLLogger
        Get
            Return MyLogger
        End Get
        Set(ByVal value As DLLogger)
            MyLogger = value
        End Set
    End Property

    ''' <summary>
    ''' Also cleared in stringToDataTable's Finally and whenever a cancel check acts on it.
    ''' </summary>
    Private bstringToDataTableCancel As Boolean = False 'This flag gets changed by the stringToDataTableCancel sub and can cancel a large string to DataTable conversion.Default is FALSE.
    'string to datatable - properties
    Private Sub WriteDebug(ByVal sText As String, Optional ByVal Sev As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Verbose, Optional ByVal FunctionName As String = "", Optional ByVal ExposeToReleaseUser As Boolean = False)
        'Special purpose WriteDebug function that adds the [Process INFO] text in the nicely documented debug log to let the DDT support know this is a string-to-datatable processing INFO. 
        If ExposeToReleaseUser Then
            ' Only calls with ExposeToReleaseUser True reach this point; all other messages are
            ' dropped. The prefix is joined to the text without a space.
            Dim st As String = "[Process Info]"
            st = st & sText
            MyLogger.WriteToLog(st, Sev, "ExposeToReleaseUser")
        End If
    End Sub

    Private _LastImportRunStatus As LastImportRunStatusEnum
    Public Property LastImportRunStatus() As LastImportRunStatusEnum
        Get
            Return Me._LastImportRunStatus
        End Get
        Set(ByVal value As LastImportRunStatusEnum)
            Me._LastImportRunStatus = value
        End Set
    End Property


    Private _LimitInputSizeBytes As Int64 = 0
    ''' <summary>
    ''' A value of 0 or less means no limit. For strings it counts characters, and fileToString also
    ''' caps the characters it reads at this number.
    ''' </summary>
    Public Property LimitInputSizeBytes() As Int64
        'If set to 0, then no limitation will apply
        Get
            Return Me._LimitInputSizeBytes
        End Get
        Set(ByVal value As Int64)
            Me._LimitInputSizeBytes = value
        End Set
    End Property
    Private _headersIncluded As Boolean = True
    Public Property headersIncluded() As Boolean
        'Inidcates that the source string has headers
        Get
            Return _headersIncluded
        End Get
        Set(ByVal value As Boolean)
            _headersIncluded = value
        End Set
    End Property
    Private _treatNullStringAsNull As Boolean = True
    Public Property treatNullStringAsNull() As Boolean
        'Convert the "NULL" string to an actual null
        Get
            Return _treatNullStringAsNull
        End Get
        Set(ByVal value As Boolean)
            _treatNullStringAsNull = value
        End Set
    End Property
    Private _treatEmptyStringAsNull As Boolean = True
    ''' <summary>
    ''' When False, every value that would be null, including the NULL text, is stored as an empty
    ''' string.
    ''' </summary>
    Public Property treatEmptyStringAsNull() As Boolean
        Get
            Return _treatEmptyStringAsNull
        End Get
        Set(ByVal value As Boolean)
            _treatEmptyStringAsNull = value
        End Set
    End Property
    Private _HandleDuplicateFieldNames As Boolean = True
    Public Property HandleDuplicateFieldNames() As Boolean
        'If a user decides to set the first row as Headers, If there are duplicate fields this will fix the issue by indexing the id
        Get
            Return _HandleDuplicateFieldNames
        End Get
        Set(ByVal value As Boolean)
            _HandleDuplicateFieldNames = value
        End Set
    End Property
    Private _EliminateQuotedIdentifiers As Boolean = False
    ''' <summary>
    ''' Strips the default double quotes, not the TextQualifier string.
    ''' </summary>
    Public Property EliminateQuotedIdentifiers() As Boolean
        'Remove the text qualifiers Quote signs from strings. Use properties TextQualifier to indicate which qualifier to remove.
        Get
            Return _EliminateQuotedIdentifiers
        End Get
        Set(ByVal value As Boolean)
            _EliminateQuotedIdentifiers = value
        End Set
    End Property
    Private _UseTextQualifier As Boolean = False
    Public Property UseTextQualifier() As Boolean
        'If set, instruct the automated string importer to use the provided TextQualifier to ignore some special character. EG: 1,VPN,"Carlsbad, CA",aaa
        Get
            Return _UseTextQualifier
        End Get
        Set(ByVal value As Boolean)
            _UseTextQualifier = value
        End Set
    End Property
    Private _TextQualifier As String = Nothing
    ''' <summary>
    ''' Must be set when UseTextQualifier is True, otherwise stringToDataTable returns Nothing. The
    ''' same string marks both the opening and the closing of a qualified value.
    ''' </summary>
    Public Property TextQualifier() As String
        'If this is set then special characters between this string will not be read as delimiters when reading a string to datatable
        'Example: 1,VPN,"Carlsbad, CA",aaa - set the "TextQualifier" to a Field separator that best fits the majority of single line in the string (with vbcrlf). EG vbcrlf
        Get
            Return _TextQualifier
        End Get
        Set(ByVal value As String)
            _TextQualifier = value
        End Set
    End Property
    Private _EliminateCommaSeparatorInNumbers As Boolean = False
    ''' <summary>
    ''' Affects both type detection and stored values. With it on, 1,000 counts as a number and is
    ''' stored as 1000; with it off, any value containing a comma is not numeric.
    ''' </summary>
    Public Property EliminateCommaSeparatorInNumbers() As Boolean
        Get
            Return _EliminateCommaSeparatorInNumbers
        End Get
        Set(ByVal value As Boolean)
            _EliminateCommaSeparatorInNumbers = value
        End Set
    End Property
    Private _OverrideColumnDelimiter As Boolean = False
    Public Property OverrideColumnDelimiter() As Boolean
        Get
            Return _OverrideColumnDelimiter
        End Get
        Set(ByVal value As Boolean)
            _OverrideColumnDelimiter = value
        End Set
    End Property
    Private _OverrideColumnDelimiterString As String = ","
    Public Property OverrideColumnDelimiterString() As String
        Get
            Return _OverrideColumnDelimiterString
        End Get
        Set(ByVal value As String)
            _OverrideColumnDelimiterString = value
        End Set
    End Property
    Private _IsXMLString As Boolean = False
    ''' <summary>
    ''' Overwritten on every stringToDataTable call while AutomaticallyDetectXMLString is True; a
    ''' value set by the caller counts only when detection is off.
    ''' </summary>
    Public Property IsXMLString() As Boolean
        Get
            Return _IsXMLString
        End Get
        Set(ByVal value As Boolean)
            _IsXMLString = value
        End Set
    End Property
    Private _AutomaticallyDetectXMLString As Boolean = True
    Public Property AutomaticallyDetectXMLString() As Boolean
        Get
            Return _AutomaticallyDetectXMLString
        End Get
        Set(ByVal value As Boolean)
            _AutomaticallyDetectXMLString = value
        End Set
    End Property
    Private _removeSpecialCharsFromFieldName As Boolean = True
    Public Property removeSpecialCharsFromFieldName() As Boolean
        'If headers are in the first row of the data, character like ",()-%_* might make processing a field-name more difficult in the future.
        'For best practice when using the DataTable in a further extraction process, set this attribute to TRUE
        Get
            Return _removeSpecialCharsFromFieldName
        End Get
        Set(ByVal value As Boolean)
            _removeSpecialCharsFromFieldName = value
        End Set
    End Property
    Private _FixedColNumberEnabled As Boolean = False
    Public Property FixedColNumberEnabled() As Boolean
        'If customer wants to make reading the string with fixed col number, then enable this property
        Get
            Return _FixedColNumberEnabled
        End Get
        Set(ByVal value As Boolean)
            _FixedColNumberEnabled = value
        End Set
    End Property
    Private _FixedColNumberAutoCalculate As Boolean = True
    Public Property FixedColNumberAutoCalculate() As Boolean
        'If this property is set, then the function will automatically figure out the best column number candidate to process the string data. If not set, you must set the fixedColNumberValue attrubite.
        Get
            Return _FixedColNumberAutoCalculate
        End Get
        Set(ByVal value As Boolean)
            _FixedColNumberAutoCalculate = value
        End Set
    End Property
    Private _fixedColNumberValue As Int32 = 10
    ''' <summary>
    ''' Counted in field delimiters per row, the same unit stringGuessRowFixedSize returns.
    ''' stringToDataTable overwrites it when FixedColNumberAutoCalculate is on.
    ''' </summary>
    Public Property fixedColNumberValue() As Int32
        'Read above
        Get
            Return _fixedColNumberValue
        End Get
        Set(ByVal value As Int32)
            _fixedColNumberValue = value
        End Set
    End Property
    Private _SupportUniqueIdentifierCasting As Boolean = True
    Public Property SupportUniqueIdentifierCasting() As Boolean
        'When receiving a string like this 'C5CA841D-6790-47c7-96DC-12360370E183', this function can tell if the data is Uniqueidentifier or text by looking at the format.
        'If this variable is on, the function will cast such string as GUID. If off, it will leave it unchanged as a text string
        Get
            Return _SupportUniqueIdentifierCasting
        End Get
        Set(ByVal value As Boolean)
            _SupportUniqueIdentifierCasting = value
        End Set
    End Property
    Private _IgnoreSerialDelimiterAppearance As Boolean = False
    Public Property IgnoreSerialDelimiterAppearance() As Boolean
        'When Set, the string-to-datatable function will skip consecutive delimiters appearance which will resolve empty column value.
        'EG: 1,aa,,,,,,bb -> Without setting, you'll get 7 fields. After setting it to TRUE, you'll get 3 fields.
        Get
            Return _IgnoreSerialDelimiterAppearance
        End Get
        Set(ByVal value As Boolean)
            _IgnoreSerialDelimiterAppearance = value
        End Set
    End Property

    Private _IsDataTruncated As Boolean = False
    Private _CurrentDelimiters As RowFieldDelimiters = Nothing
    ''' <summary>
    ''' Holds the last guess exactly as stringGuessRowFieldDelimiters returned it, without the
    ''' fallbacks or TextQualifier that stringToDataTable applies to its own copy.
    ''' </summary>
    Public ReadOnly Property CurrentDelimiters() As RowFieldDelimiters
        Get
            Return _CurrentDelimiters
        End Get
    End Property
    ''' <summary>
    ''' Set only by ApplyInputStringLimit. It is cleared by ClipboardToDataTable, by
    ''' stringToDataTable with ResetTruncateIndication, or by a later limited input that fits.
    ''' </summary>
    Public ReadOnly Property IsDataTruncated() As Boolean
        'This property gets automatically set to TRUE if the SizeLimitBytes parameter applied and the string gets truncaded
        Get
            Return _IsDataTruncated
        End Get
    End Property
#End Region

    'HIERARCHY SUPPORT
    Public Function IsProductInstalled(ByVal Product As ProductsEnum) As Boolean
        Dim Res = False
        Dim MyReg As New DLRegistry

        If Product = ProductsEnum.ClipTable Then
            'ClipTable
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Fills NewList so each parent comes before its children. NewList must have at least
    ''' OriginalList.Length slots, and NewListIndex is shared across the recursion through ByRef. A
    ''' LookForID that matches no item makes the recursive call process every item at that deeper
    ''' level. When anything throws, the error is logged and False is returned, with NewList holding
    ''' whatever was placed so far.
    ''' </summary>
    Public Function SortArrayByHierarchy(ByVal OriginalList() As HierarchyArray, ByRef NewList() As HierarchyArray _
                                         , Optional ByRef Level As Int32 = 0 _
                                         , Optional ByRef NewListIndex As Int32 = 0 _
                                     , Optional ByRef LookForID As Int32 = 0) As Boolean
        'SortArrayByHierarchy
        '
        'This recursive function suppose to sort an array according to its hierarchy (parent child). 
        'OriginalList() - Inbound array not sorted
        'NewList() - Inbound Array with the same size as OriginalList. This array will fill up with the sorted and leveled values. The second level exists in this param just to prevent a new empty array creation and passing
        'Level - Running number, if passed with value>0 it will allocate level to new array. Calculated by recusion.
        'NewListIndex - Running Index to new array. Calculated by recusion.
        'LookForID - Used (not inital call) to give new array fields recursively.

        'ARGS
        '**************************************
        '*** CHECK ARGS BEFORE GOING FORTH ****
        '**************************************

        'THE BEGINING OF A BEAUTIFUL FUNCTION
        '***************************************
        '*** NO CHANGES FROM HERE TO THE TOP ***
        '***************************************
        Dim i As Int32 = 0 'Counter
        Dim res As Boolean = False

        Dim InitialOrgIndex As Int32 = -1 'the index of the initial ID look
        Try

            ' Bounds the recursion: a ParentID cycle keeps calling down, and past level 255 the
            ' exception ends the run with False.
            If Level > 255 Then Throw New Exception("Nested level passed " & Level)

            If LookForID > 0 Then
                'Get the index in the array by search (the first time only)
                For i = 0 To OriginalList.Length - 1
                    If OriginalList(i).ID = LookForID Then
                        InitialOrgIndex = i
                        Exit For
                    End If
                Next
            End If

            For i = 0 To OriginalList.Length - 1
                ' -1 means the top-level call or an ID not found, and every item is processed;
                ' otherwise only the item with LookForID is.
                If InitialOrgIndex = -1 Or InitialOrgIndex = i Then
                    'We traverse only once to the beginning of the actual level
                    'Once we have a child,we climb to parent
                    'If parent has a parent we call the function again... till no parent.
                    'after all recursive functions have finished their parent test, we start adding the remaining childs to that level
                    If OriginalList(i).ParentID <> 0 Then res = SortArrayByHierarchy(OriginalList, NewList, Level + 1 _
                                                                                     , NewListIndex, OriginalList(i).ParentID)
                    ' An item reached as the parent of several children is placed only once.
                    If Not IDInList(OriginalList(i).ID, NewList) Then
                        'This item did not appear in the list, add it
                        NewList(NewListIndex) = OriginalList(i)
                        ' Level is the recursion depth at which the item was placed.
                        NewList(NewListIndex).Level = Level 'Add the running level os the recusive function
                        NewListIndex = NewListIndex + 1 'Increase the new array Index by one
                    End If
                End If
            Next

            res = True
        Catch ex As Exception
            ReportError(ex, "SortArrayByHierarchy", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            res = False
        End Try
        Return res
    End Function
    Private Function IDInList(ByVal WhatID As Int32, ByVal MyList() As HierarchyArray) As Boolean
        Dim i As Int32 = 0
        Dim res As Boolean = False

        ' Unfilled NewList slots hold ID 0, so 0 is never reported as present.
        If WhatID = 0 Then Return False

        For i = 0 To MyList.Length - 1
            If MyList(i).ID = WhatID Then
                res = True
                Exit For
            End If
        Next
        Return res
    End Function
    'TEXT AND DATA
    Public Function treeViewRemoveByName(ByVal TV As TreeView, ByVal sNodeName As String) As Boolean
        Dim res = True
        Try
            ' Find matches on the node Name (its key), not its Text, and with True it searches all
            ' levels.
            Dim TreeNodes() As TreeNode = TV.Nodes.Find(sNodeName, True)
            Dim tn As TreeNode
            For Each tn In TreeNodes
                TV.Nodes.Remove(tn)
            Next
        Catch ex As Exception
            ReportError(ex, "treeViewRemoveByName", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            res = False
        End Try
        Return res
    End Function
    Private TNC As New List(Of TreeNode)

    ''' <summary>
    ''' Counts each character. Keys are sorted by Char value, unaffected by Option Compare Text.
    ''' Example: abca gives a=2, b=1, c=1.
    ''' </summary>
    Public Function stringCreateCharRankTable(ByVal st As String) As SortedDictionary(Of Char, Int32)
        Dim WhatChar As Char = Nothing
        Dim res As SortedDictionary(Of Char, Int32) = New SortedDictionary(Of Char, Int32)

        Dim i As Long = 0
        For i = 0 To st.Count - 1
            WhatChar = st.Substring(i, 1)
            If Not res.ContainsKey(WhatChar) Then
                res.Add(WhatChar, 1)
            Else
                res(WhatChar) += 1
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Counts non-overlapping matches, so "aaaa" holds "aa" twice. IndexOf(String, Int32) compares
    ''' with the current culture. A Nothing st is logged and counts as 0.
    ''' </summary>
    Public Function StringOccurance(ByVal st As String _
                                    , ByVal findSt As String) As Integer
        Dim res As Integer = 0

        Dim stPos As Integer = 0 'First char position

        Try
            res = 0
            Do While stPos >= 0
                stPos = st.IndexOf(findSt, stPos)
                If stPos >= 0 Then
                    res += 1
                    stPos += findSt.Length
                End If
            Loop

        Catch ex As Exception
            ReportError(ex, "StringOccurance", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

    Public Function ConvertStringToCharAsciiCodes(ByVal st As String) As String
        'this function receives a string and returns the combination of char ascii codes in a string like:
        'CHAR(13) + CHAR(97)... 
        'This function is mostly used in the SQL export/import functionality where a string might contain some custom data chars
        Dim res As String = ""
        Try
            Dim asciiCode As Integer
            For i As Integer = 0 To st.Length - 1
                ' Encoding.Default is the system ANSI code page, and only the first byte of each
                ' character's encoding is used. Example: AB gives CHAR(65)+CHAR(66).
                asciiCode = Encoding.Default.GetBytes(st, i, 1)(0)
                res = res & "CHAR(" & asciiCode & ")"
                If i < st.Length - 1 Then res = res & "+"
            Next
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function


    Public Function ConvertStringToValidEscapeSequences(ByVal st As String) As String
        Dim res As String = ""
        Try
            'IF the string has NEW LINE like char(13)+char(10) then convert it to \r\n string
            res = st
            If Not res Is Nothing Then
                ' CRLF pairs are replaced before lone CR, so a pair becomes a single \n; a lone LF
                ' is left as it is.
                res = res.Replace(vbCrLf, "\n")
                res = res.Replace(vbTab, "\t")
                res = res.Replace(ControlChars.Back, "\b")
                res = res.Replace(vbCr, "\r")
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

    Public Function HexToString(ByVal HexString As String) As String
        Dim res As String = ""

        Dim TmpHexString As String

        ' SQL server returns binary data as hex string with "0x" prefix -- remove it
        Try
            ' Every 0x is removed, not only a leading one, along with - separators. Example:
            ' 0x4142 and 41-42 both give AB. Chr maps each byte through the system ANSI code page.
            ' With an odd number of digits the last Substring throws; the error is logged and the
            ' characters decoded so far are returned. Text that is not hex gives an empty string.
            TmpHexString = HexString.Replace("0x", "")

            ' Remove any "-" separators from the hex string
            TmpHexString = TmpHexString.Replace("-", "")

            If isValidHexString(TmpHexString) Then
                Dim Count As Integer = TmpHexString.Length

                For i As Integer = 0 To Count - 1 Step 2
                    ' Convert every 2 hex chars to a byte and concatenate the string from the byte array
                    res = res & Chr(Convert.ToByte(TmpHexString.Substring(i, 2), 16))
                Next
            End If

        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        Return res
    End Function


    Public Function isValidHexString(ByVal hexString As String) As Boolean
        Dim res As Boolean = False
        Try
            ' Needs at least one hex digit, and \Z also lets a single trailing newline through.
            ' Nothing is logged and gives False.
            res = Regex.IsMatch(hexString, "\A\b[0-9a-fA-F]+\b\Z")
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

    Public Function StringToHex(ByVal str As String, Optional ByVal addZeroXPerfix As Boolean = False) As String
        Dim res As String = ""
        Try
            ' ASCII encoding turns characters above 127 into ? (3F), so only ASCII text
            ' round-trips through HexToString. Example: AB gives 4142, or 0x4142 with the prefix.
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(str)
            res = BitConverter.ToString(bytes).Replace("-", "")

            If addZeroXPerfix Then
                ' Add "0x" to the hex string if required
                res = "0x" + res
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns the most common number of field delimiters per line in the first 10,000 characters,
    ''' so a line with N fields counts N - 1. Example: lines with 4, 4 and 3 tabs give 4. On a tie,
    ''' the first count in dictionary enumeration that reaches the top frequency wins.
    ''' </summary>
    Public Function stringGuessRowFixedSize(ByVal st As String, ByVal rcd As RowFieldDelimiters) As Integer
        'this function recieves a string row field delimiter and cuts just the first 10K chars if the string is bigger than that to have faster processing time
        'the result is to calculate how many fields there are in each line and count the repetitive field number in the result
        '
        'Imagine a string like that
        'ID	         Year	     Author	 Title	                                                                                                               Review
        '8088	    1913	 Proust	 Swann's Way	                                                                                                    A masterpiece of the highest order
        '11996072	1956	 Céline	 Death on the Installment Plan	                                                                                            It's a masterpiece of raw concentration, narrowed to the point of hopelessness
        '12720078	1956	 Golding	 Picture of Dorian Gray	                                                                                                        "A great beginning but then it goes on too long " Oscar wrote it this way
        '12835455	1929	 Faulkner	 The Sound and the Fury	                                                                                                        It may be watched endlessly and never exhausted
        '15003522	1942	 Sartre	 The Manuel of prisoner fellow	                                                                                                Amazing book, and ranch...
        '16071015	1985	 Huxley	 Brave New World	 The triumph of the fucking look on peoples faces as they drove by Michael Jackson's mansion along Sunset Boulevard could have been scripted.
        '39604114	1953	 Fante	 Ask the Dust	                                                                                                            It's great then it's not great then it's great again
        '40146710	1910	 Upton Sinclair	 The Jungle	The threads passing down through the gut house, from the Destruction tank to the footpad, were like brooklets gushing down from the 
        'mountains-tiny spouts striking and splattering upon the concrete floor, disappearing into the mass of foot-worn matter
        '40600792	1843	 Dumas	 Tha Count of Montecristo	                                                                                            FANTASTIC, ONE OF THE BEST MOST EXCITING AND ENGAGING BOOKS EVER READ
        '41399800	1951	 Salinger	 Catcher in the Rye
        Dim res As Integer = 0

        If Len(st) > 10000 Then st = Left(st, 10000)
        Dim ht As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim Occurance As Integer = 0

        Dim lines() As String = st.Split(rcd.Row)
        For Each x In lines
            Occurance = StringOccurance(x, rcd.Field)
            If Not ht.ContainsKey(Occurance) Then
                ht.Add(Occurance, 0)
            End If
            ht(Occurance) += 1
        Next

        'Now have figured out which is the number that occures most frequently, getting it
        Occurance = 0
        For Each kvp As KeyValuePair(Of Int32, Int32) In ht
            If kvp.Value > Occurance Then
                res = kvp.Key
                Occurance = kvp.Value
            End If
        Next

        Return res 'most frequently appearing number of fields
    End Function

    ''' <summary>
    ''' Widest ToString length under the current culture: Guid 36, Int16 5, Int32 10, Int64 19, with
    ''' Boolean counted as 1. Double and Date depend on the culture's formats. String and any other
    ''' type give -1, which lets the value's own length decide in the callers.
    ''' </summary>
    Private Function maxStringLengthForDataType(ByVal dataType As Type) As Int32
        'returns the maximum possible length of ToString method
        Dim tmp As Int32 = -1 'default
        Dim tmp16 As Int16 = 32767
        Dim tmp32 As Int32 = Int32.MaxValue
        Dim tmp64 As Int64 = Int64.MaxValue
        Dim tmpDbl As Double = Double.MaxValue
        Dim tmpDt As Date = Date.MaxValue
        If dataType Is GetType(Guid) Then
            tmp = 36
        ElseIf dataType Is GetType(Boolean) Then
            tmp = 1
        ElseIf dataType Is GetType(Int16) Then
            tmp = tmp16.ToString.Length
        ElseIf dataType Is GetType(Int32) Then
            tmp = tmp32.ToString.Length
        ElseIf dataType Is GetType(Int64) Then
            tmp = tmp64.ToString.Length
        ElseIf dataType Is GetType(Double) Then
            tmp = tmpDbl.ToString.Length
        ElseIf dataType Is GetType(Date) Then
            tmp = tmpDt.ToString.Length
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Guesses from the first 10,000 characters only. Each candidate's share is occurrences * 100 /
    ''' length, in percent, and the first candidate in list order that reaches the threshold wins.
    ''' List order is therefore a priority: tab before comma, &amp;&amp; before &amp;, three spaces
    ''' before two before one. The field threshold starts at 1 percent and halves after each pass
    ''' while above 0.1, giving passes at 1, 0.5, 0.25 and 0.125. The row threshold starts at 0.4
    ''' and goes down to 0.0125. Example: 60 commas in 10,000 characters make 0.6 percent; if
    ''' nothing reaches 1 percent, comma is chosen in the second pass unless tab or Chr(1) also
    ''' reach 0.5. A member left Nothing means no candidate reached the lowest threshold.
    ''' </summary>
    Public Function stringGuessRowFieldDelimiters(ByVal st As String) As RowFieldDelimiters
        'This function will try and guess the field and row delimiters combination
        'Guessing will be done based of specific best hit like some known interesting field separators (\t,space,comma, ) and row separators (\r\n or \n or \r)

        'ARGS
        '**************************************
        '*** CHECK ARGS BEFORE GOING FORTH ****
        '**************************************

        'THE BEGINING OF A BEAUTIFUL FUNCTION
        '***************************************
        '*** NO CHANGES FROM HERE TO THE TOP ***
        '***************************************

        Dim CandidateFieldDelimiters() As String = {vbTab, Chr(1), ",", ";", "|", "&&", "&", "   ", "  ", " ", Chr(255), vbNullChar}
        ' vbCrLf is tried before vbCr and vbLf, so CR LF pairs are taken as one two-character
        ' delimiter. "\N" is the two literal characters backslash and N.
        Dim CandidateRowDelimiters() As String = {vbCrLf, vbCr, vbLf, "\N"}
        Dim res As RowFieldDelimiters = Nothing

        Dim occurances As Int32 = 0
        Dim MinThresholdOccurancePercentTemp As Single = 0.4 '<not from param, this is the best value
        Dim MinThresholdOccurancePercent As Single = 1.0
        If Len(st) > 10000 Then st = Left(st, 10000)

        WriteDebug("Started Analyzing Delimiters", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "stringGuessRowFieldDelimiters", True)
        ' Setting Field here skips the field search, because the Do Until below tests its
        ' condition before the first pass.
        If OverrideColumnDelimiter Then
            res.Field = OverrideColumnDelimiterString
            WriteDebug("Overriding automatic column detection with specified string: " & OverrideColumnDelimiterString, DLLogger.LogSeverity_Enum.LogSeverity_Verbose, , True)
        End If


        Do Until res.Field IsNot Nothing Or (MinThresholdOccurancePercent <= 0.1)
            For Each cdf As String In CandidateFieldDelimiters
                'the same field separator cannot be a row separator
                occurances = StringOccurance(st, cdf)
                If occurances > 0 Then
                    'set the field delimiter if we reached a threshold
                    If ((occurances * 100) / st.Count >= MinThresholdOccurancePercent) Then
                        res.Field = cdf
                        Exit For
                    End If
                End If
            Next
            MinThresholdOccurancePercent = MinThresholdOccurancePercent / 2
        Loop

        Do Until res.Row IsNot Nothing Or MinThresholdOccurancePercentTemp <= 0.01
            For Each crd As String In CandidateRowDelimiters
                occurances = StringOccurance(st, crd)
                If occurances > 0 Then
                    'set the field delimiter if we reached a threshold
                    If ((occurances * 100) / st.Count >= MinThresholdOccurancePercentTemp) Then
                        res.Row = crd
                        Exit For
                    End If

                End If
            Next
            MinThresholdOccurancePercentTemp = MinThresholdOccurancePercentTemp / 2
        Loop

        If Not res.Field Is Nothing And Not res.Row Is Nothing Then
            WriteDebug("Delimiters: " & StringToHex(res.Field.ToString, True) & ", " & StringToHex(res.Row.ToString, True), DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "stringGuessRowFieldDelimiters", True)
        Else
            WriteDebug("Could not find valid delimiters in string", DLLogger.LogSeverity_Enum.LogSeverity_Warning, "stringGuessRowFieldDelimiters", True)
        End If

        ' ApplyInputStringLimit reads the Row delimiter from here. RowFieldDelimiters is a
        ' structure, so later changes to the caller's copy, such as fallbacks or TextQualifier, do
        ' not reach this field.
        _CurrentDelimiters = res
        Return res
    End Function

    Public Function myIsNumeric(ByVal st As String) As Boolean
        Dim res As Boolean = False

        ' Char.IsNumber receives st converted to its first character, so a value must start with a
        ' digit: -5, +5 and .5 fail here. With EliminateCommaSeparatorInNumbers off, any comma
        ' fails it too.
        If IsNumeric(st) And Char.IsNumber(st) And (Not st.Contains(",") Or EliminateCommaSeparatorInNumbers) Then
            'The first char must be a numeric char too, to elliminate strings which START WITH numbers
            res = True
        End If

        Return res
    End Function

    Public Function myIsBoolean(ByVal st As String _
                                , Optional ByVal RelyOnTrueFalseString As Boolean = True _
                                , Optional ByVal RelyOn10 As Boolean = False) As Boolean
        Dim res As Boolean = False

        ' TryParse's return value overwrites res. The result therefore says whether st parses
        ' (true or false in any case, surrounding spaces allowed), not which value it holds.
        If RelyOnTrueFalseString Then res = Boolean.TryParse(st, res)
        ' 1 and 0 count only when RelyOn10 is set. guessDataType leaves it off, so they become
        ' Int32.
        If RelyOn10 Then If st = "1" Or st = "0" Then res = True

        Return res
    End Function

    ''' <summary>
    ''' IsDate follows the current culture's date formats, and a comma rules a value out.
    ''' </summary>
    Public Function MyIsDate(ByVal dt As String) As Boolean
        Dim res As Boolean = False

        'If the string contains a comma, then it's not a date and Microsoft's IsDate() functions translates it to date of ad
        If IsDate(dt) And Not dt.Contains(",") Then res = True

        Return res
    End Function

    ''' <summary>
    ''' Checks in the order Boolean, number, date, Guid, and falls back to String; the order decides
    ''' overlaps, so 1 is Int32, not a Boolean or a date.
    ''' </summary>
    Public Function guessDataType(ByVal inSt As String) As Type
        Dim res As Type = Type.GetType("System.String") 'This is the default value
        Try

            If myIsBoolean(inSt, True) Then
                res = Type.GetType("System.Boolean")
            Else
                ' With EliminateCommaSeparatorInNumbers on, the second test also admits values
                ' that myIsNumeric rejects, such as -5.
                If myIsNumeric(inSt) Or (EliminateCommaSeparatorInNumbers And IsNumeric(Replace$(inSt, ",", ""))) Then
                    ' A decimal point (always '.', whatever the culture) means Double. A whole
                    ' number beyond the Int64 range makes CLng throw, and the catch keeps String.
                    If inSt.Contains(".") Then
                        'If the string contains a decimal point it must be a double.If we enter long double it will cast to double data-type
                        'We'll also check to see if it'll fit a single datatype
                        'Single type has 4 bytes and double type has 8 bytes
                        res = Type.GetType("System.Double")
                    ElseIf CLng(Replace$(inSt, ",", "")) <= Int32.MaxValue Then
                        'The string is an integer and its less or equal to max int32 value so we will cast it as int32(4 bytes)
                        res = Type.GetType("System.Int32")
                    Else
                        'Maybe the string is a very large integer which only fits as an Int64
                        res = Type.GetType("System.Int64")
                    End If
                ElseIf MyIsDate(inSt) Then
                    res = Type.GetType("System.DateTime")
                ElseIf IsGuid(inSt) Then
                    res = Type.GetType("System.Guid")
                End If 'IsNumeric(t)
            End If 'IsBoolean(t)

        Catch ex As Exception
            ReportError(ex, "guessDataType", DLLogger.LogSeverity_Enum.LogSeverity_Warning, False, Nothing)
        End Try

        Return res
    End Function

    Private IsGuidR As Regex
    ''' <summary>
    ''' The regex accepts 8-4-4-4-12 hex groups with optional braces, each brace independent, so a
    ''' value with only the opening brace also matches. The Guid constructor path also accepts other
    ''' formats, such as 32 digits without hyphens. A Nothing value is logged and gives False.
    ''' </summary>
    Public Function IsGuid(ByVal stGuid As String, Optional ByVal useRegExMethod As Boolean = True) As Boolean
        Dim res As Boolean = False
        If Not useRegExMethod Then
            Try
                Dim uid As New Guid(stGuid)
                res = True
            Catch ex As Exception
                res = False
            End Try
        Else
            'REGEX METHOD
            'the regular expression dude said that regex is the way to parse guids
            Try
                ' Built once per instance on first use; RegexOptions.Compiled makes that first
                ' call slower and later calls faster.
                If IsGuidR Is Nothing Then
                    'This speeds up the process in case where there are many iterations over a function
                    'the beaty of the function below is that it handles curley brackets and no curley brackets patterns
                    IsGuidR = New Regex("^(\{){0,1}[0-9a-fA-F]{8}\-[0-9a-fA-F]{4}\-[0-9a-fA-F]{4}\-[0-9a-fA-F]{4}\-[0-9a-fA-F]{12}(\}){0,1}$", RegexOptions.Compiled)
                End If
                res = IsGuidR.IsMatch(stGuid)
            Catch ex As Exception
                ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try
        End If
        Return res
    End Function

    ''' <summary>
    ''' Has no As clause, so it returns Object. Removes one qualifier from each end only when both
    ''' are present, and Option Compare Text makes the match ignore case. A single qualifier
    ''' character matches both ends; Mid then throws on the negative length, and the input comes
    ''' back unchanged after logging.
    ''' </summary>
    Public Function EliminateQuotedIdentifier(ByVal inString As String _
                                              , Optional ByVal QuotedIdentifierLeft As String = """" _
                                              , Optional ByVal QuotedIdentifierRight As String = """")
        Dim res As String = inString 'return object is a string but could be Nothing value, or whatever, never a caller error
        Try

            If Not res Is Nothing Then
                If Left(res, Len(QuotedIdentifierLeft)) = QuotedIdentifierLeft And Right(res, Len(QuotedIdentifierRight)) = QuotedIdentifierRight Then
                    res = Mid(res, Len(QuotedIdentifierLeft) + 1 _
                              , Len(res) - Len(QuotedIdentifierLeft) - Len(QuotedIdentifierRight))
                End If
            End If

        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns one 0/1 flag per character of inSt, by position, except the last
    ''' textQualifier.Length characters, which get no flag. The flag toggles when a qualifier is
    ''' met, before that position's flag is written, so the opening qualifier is flagged 1 and the
    ''' closing one 0. Example: a,"b,c",d gives 00111100, so only the comma between b and c is
    ''' flagged. Under Option Compare Text the Mid comparison ignores case.
    ''' </summary>
    Private Function buildTextQualifiersIgnoreRanges(ByVal inSt As String, ByVal textQualifier As String) As String
        'This is a smart parse formatter that marks areas enclosed by text qualifiers. EG: Mark the areas of "aa" and "b,b" in the string: aa,"aa","b,b"
        'Areas that are in TextQualifier should be flagged as 1, from the start of the quoute till the closing quote (Inclusive)
        'Areas that are not enclosed within a quote are flagged as 0
        'This function returns a string populated with 1s and 0s indicating whether a char should be read as a field delimiter or not.
        Dim res As String = ""
        Dim IsWithinTextQualifier As Boolean = False
        For i As Integer = 1 To inSt.Length - textQualifier.Length
            If Mid(inSt, i, textQualifier.Length) = textQualifier Then
                'Change from within range to not in range and vise versa
                IsWithinTextQualifier = Not IsWithinTextQualifier
            End If

            If IsWithinTextQualifier Then
                res = res & "1"
            Else
                res = res & "0"
            End If
        Next


        Return res
    End Function

    ''' <summary>
    ''' Reads _CurrentDelimiters.Row, so stringGuessRowFieldDelimiters must have run on this text
    ''' first. Returns Object. The limit counts characters of st. With no limit set the truncation
    ''' flag is left untouched; otherwise it is set or cleared here.
    ''' </summary>
    Private Function ApplyInputStringLimit(ByVal st As String, Optional ByVal bExtendToNextEndOfLine As Boolean = True) As Object
        'If the LimitInputSizeBytes parameter was set, then we need to apply the limitation here
        Dim tmpLimit As Int64 = LimitInputSizeBytes
        If tmpLimit > 0 Then
            If st.Length > tmpLimit Then
                'If the input size limit is set to Int32.Max or lower, we support extending the limitip to the next whole end of line section
                If bExtendToNextEndOfLine And tmpLimit < Int32.MaxValue Then
                    ' Moves the cut to a row delimiter position near the limit, so the kept text
                    ' ends where a line ends; Left then excludes that delimiter. A result of 0
                    ' falls back to the plain limit.
                    tmpLimit = st.IndexOf(_CurrentDelimiters.Row, CInt(tmpLimit))
                    If bExtendToNextEndOfLine Then tmpLimit = st.LastIndexOf(_CurrentDelimiters.Row, CInt(tmpLimit))
                    If tmpLimit = 0 Then
                        tmpLimit = LimitInputSizeBytes
                    Else
                        WriteDebug("String limitation has been extended to fit the last line. New extended size is " & tmpLimit.ToString, Nothing)
                    End If
                End If
                WriteDebug("String size has been truncated from " & st.Length.ToString & " to " & tmpLimit.ToString & " (bytes)", Nothing)

                _IsDataTruncated = True
                Return Left(st, tmpLimit)

            Else
                _IsDataTruncated = False

                Return st
            End If
        Else
            Return st
        End If
    End Function

    ''' <summary>
    ''' Only sets a flag; the parser checks it after each field and each row, and during the row
    ''' import. A request made while no conversion is running stops the next one at its first check.
    ''' </summary>
    Public Sub stringToDataTableCancel()
        'asks the stringToDataTable to stop processing and return the data table
        bstringToDataTableCancel = True
        WriteDebug("Cancel Request sent!", DLLogger.LogSeverity_Enum.LogSeverity_Warning)
    End Sub

    ''' <summary>
    ''' Reads the XML into a DataSet and returns one of its tables. By default that is the table
    ''' with the most rows, or the table at ReadSpecificSection when that is not 0; with
    ''' PreserveAllLevels, all tables are merged into one. An empty new DataTable comes back when
    ''' the DataSet holds no tables.
    ''' </summary>
    Private Function xmlStringToDatatable(ByVal xmlString As String _
                                , Optional ByVal wrapWithXMLTags As Boolean = False _
                                , Optional ByVal ReadSpecificSection As Int32 = 0 _
                                , Optional ByVal PreserveAllLevels As Boolean = False) As DataTable
        '2015-06-02 enhanced xsd preservation
        'Converts an XML string to a proper DataTable
        Dim dt As DataTable = New DataTable
        Dim xds As DataSet = New DataSet
        Dim xrs As New System.Xml.XmlReaderSettings
        ' DTDs are ignored and no resolver is set, so DTDs and external entities are neither
        ' fetched nor processed.
        xrs.DtdProcessing = System.Xml.DtdProcessing.Ignore
        xrs.XmlResolver = Nothing
        'This StringReader is needed to let the ReadXml function read it. Reading the xml from from a string not a file
        'Ver 1.1 build 14373 21/10/2010
        'Enhancement: a test xml which has more than one root node made the function 
        'ReadXml throw an exception at LOADING the XML to the xds object.
        'At first I decided simply to ignore the error and treat it as a special case where the xds will return empty result even though it is not really empty.
        'Now the second root node item will not be handled and it might contain some critical data.
        'SOLUTION: Instead of an error I check if the ReadXml function error message contains "There are multiple root elements" To figure if the XML string has more than one root tag.
        'If it has a go and put an ARTIFICIAL root tag named XML that encapsules all other XML data from the original source.

        'DT RESULT SOLUTION 1- Not Good!
        'With this little hack we were able to load all the xml string inside the Dataset object. 
        'I said all but what about the DataTable. Big ASS issue right?
        'Solution --> take the first table in the set only. 
        'This is not a good solution because it is possible that the REAL data is not located in the first table. 
        'Imagine that the XML string has a single row with very big data. Taking the first table by default will result in getting useless 
        'XML descriptors while the actual real full data will be located in a different table

        'DT RESULT SOLUTION 2 - Better, makes sense
        'What we should do is first determine which of the DataTables has the most rows. The table with the most rows suppose to be the one with the actual data
        'Because many times if the XML string contains a header it has a very small table with the file metadata.

        'DT RESULT SOLUTION - BEST SO FAR - use when PreserveAllLevels=FALSE
        'The SQL server XML DataType which is supposed to convert XML strings inside a table to a valid object inside a SQL server database
        'has a special funciton called Nodes which receives an XPATH string. Like Select * FROM Table.Nodes('/xmlobject/allTheData') - 
        '2014-11-27 - Removed the in line variable definition only for VB6 backward compatibility
        'ReadSpecificSection variable will be used to support the nodes function within the XML file just like a SQL server Table()
        'You just pass it the actual index of the table you want it to be translated to datatable. By default in SQL server Node 0 is the actual contents

        '---------------
        '- ver 1.0    -
        '- build 13973
        '---------------
        '2005-02-05
        'added support to read XML that has more than one root note
        'build the XML data fix before reading the xml string

        '---------------
        '- ver 1.1    -
        '- build 14373
        '---------------
        '2011-04-19
        Dim sr As New IO.StringReader(Trim(xmlString))
        Try
            xds.ReadXml(System.Xml.XmlReader.Create(sr, xrs))
        Catch ex As Exception
            ' Multiple root elements are recognised from the exception's message text. The retry
            ' wraps the input in an <xml> root unless it already starts with <xml>, compared
            ' case-insensitively under Option Compare Text. An error in the retry is not caught
            ' here and reaches the caller.
            If ex.Message.Contains("There are multiple root elements") Then
                'Exception from ver 1.0 - There are multiple root elements. Line 1, position 293.
                If Not Left(LTrim(xmlString), 5) = "<xml>" Then
                    xmlString = "<xml>" & xmlString & "</xml>"
                End If
                xds.ReadXml(System.Xml.XmlReader.Create(New IO.StringReader(xmlString), xrs))
            Else
                ' Other read errors are logged, and the table selection below runs on whatever the
                ' DataSet holds.
                ReportError(ex, "xmlStringToDatatable", DLLogger.LogSeverity_Enum.LogSeverity_Warning, False, Nothing)
            End If
        End Try

        'If the user chose NOT to preserve all DataTable levels within the XML
        If Not PreserveAllLevels Then
            'TAKE THE LONGEST TABLE IMPLEMENTATION
            'Figure out which of the tables has the maximum number of rows, thus probability of more data to extract
            Dim maxRowNumber As Int32 = 0
            Dim maxRowTblIndex As Int32 = 0
            For idx As Integer = 0 To xds.Tables.Count - 1
                ' The test is strict >, so on equal row counts the lower index wins; with all
                ' tables empty, table 0 is used.
                If xds.Tables(idx).Rows.Count > maxRowNumber Then
                    maxRowTblIndex = idx
                    maxRowNumber = xds.Tables(idx).Rows.Count
                End If
            Next

            WriteDebug("XML with most records at table " & maxRowTblIndex.ToString & " containing " & maxRowNumber.ToString & " row/s", , , True)

            'The value of ReadSpecificSection is assumed to be equal to 0 wether it was passed or its value is really 0, the result is that it goes for the longest table
            Try
                If xds.Tables.Count > 0 Then
                    ' 0 means "longest table", so table 0 comes back only when it is also the
                    ' longest. An index past the last table throws, is logged, and an empty
                    ' DataTable is returned.
                    If ReadSpecificSection = 0 Then
                        ' The returned table still belongs to xds. A DataTable can be in only one
                        ' DataSet, so adding it to another one needs a Copy first.
                        dt = xds.Tables(maxRowTblIndex)
                    Else
                        dt = xds.Tables(ReadSpecificSection)
                    End If
                End If
            Catch ex As Exception
                ReportError(ex, "xmlStringToDatatable", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try

            'TAKE THE LONGEST TABLE IMPLEMENTATION------------------------------
        Else
            'MERGE ALL TABLES IN DATASET
            dt = MergeDatasetToOneDatatable(xds)
            If dt Is Nothing Then
                WriteDebug("Failed to merge all XML datatables into one, falling back to the longest table method", DLLogger.LogSeverity_Enum.LogSeverity_Warning, , True)
                ' The fallback passes PreserveAllLevels as False, so it recurses at most once. It
                ' parses xmlString again, including any <xml> wrapper added above.
                dt = xmlStringToDatatable(xmlString, wrapWithXMLTags, ReadSpecificSection, Not PreserveAllLevels)
            End If
            'MERGE ALL TABLES IN DATASET-----------------------------------------
        End If

        Return dt
    End Function
    ''' <summary>
    ''' Writes the column names as the first line, then each row's values through ToString, so
    ''' DBNull becomes an empty string. Values are not qualified, so one holding the field or row
    ''' delimiter changes the line structure when the text is parsed again. Every line, the header
    ''' included, ends with the row delimiter, and a table with no columns gives an empty string.
    ''' </summary>
    Private Function dataTableToCSV(ByVal dt As DataTable, ByVal delims As RowFieldDelimiters) As String
        Dim res As String = ""

        Try
            'First get the headers
            For i As Integer = 0 To dt.Columns.Count - 1
                res = res & dt.Columns(i).ColumnName
                If i < dt.Columns.Count - 1 Then
                    res = res & delims.Field
                Else
                    res = res & delims.Row
                End If
            Next
            'Now get the rows
            For Each dtr In dt.Rows
                For j As Integer = 0 To dt.Columns.Count - 1
                    res = res & dtr(j).ToString
                    If j < dt.Columns.Count - 1 Then
                        res = res & delims.Field
                    Else
                        res = res & delims.Row
                    End If
                Next
            Next


        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Trims, then replaces each listed string with an underscore and collapses runs of
    ''' underscores. Example: Age of (employee) becomes Age_of_employee_. Nothing comes back as
    ''' Nothing.
    ''' </summary>
    Private Function stripCharsFromString(ByVal theString As String, ByVal charlist As List(Of String)) As String
        'removes all the chars in the charlist from theString
        Dim res As String = theString
        Try
            If Not res Is Nothing Then
                'Remove leading and trailing spaces
                res = res.Trim
                'Strip all custom strings (like commas) from the headers
                For Each strip As String In charlist
                    res = res.Replace(strip, "_")
                Next
                'Remove consecutive under-scores (Example cap(cap)_em then "__" will appear)
                For i As Integer = 0 To 5
                    ' Each pass halves every run of underscores, rounding up, so six passes reduce
                    ' runs of up to 64 to one.
                    res = res.Replace("__", "_")
                Next
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Scores 0 to 1 from the first 10,000 characters, counting CRLF only; lines ending in a bare
    ''' LF are not counted. With more than three CRLF, the score is the average per-CRLF count of
    ''' &lt;, &gt; and /&gt;, capped at 1. The declaration must match exactly, case included. Its
    ''' 0.8 only matters in the cap test: any ratio above 0.2 then gives 1, otherwise the ratio
    ''' replaces the 0.8. Example: ten lines of &lt;a&gt;1&lt;/a&gt; with ten CRLF give (20 + 20 +
    ''' 0) / 10 / 3 = 1.33, so 1. With three CRLF or fewer, the result is 0.8 with a declaration and
    ''' 0 without.
    ''' </summary>
    Private Function xmlProbability(ByVal st As String) As Single
        'The string could be a real XML string like a file or an XML serialized string which means it could contain fields.
        Dim res As Single = 0
        Try
            If Len(st) > 10000 Then st = Left(st, 10000)

            If st.Contains("<?xml version=""1.0""") Then res = 0.8

            'Definitons
            'Starting by searching for oen, closing, and overlapping tags characters ("<", ">", "/>").
            'Getting the amount of times these chars/character combinations apear and the counting on their number appearances in the string
            'If the string has really been formatted as XML the XML tags will be spread on the text life essentially containing a LF at the end of these tags (In most XML using apps) 
            Dim cntGT As Long = StringOccurance(st, "<") 'Amount of < notes
            Dim cntLT As Long = StringOccurance(st, ">") 'Amount of > notes
            Dim cntCmb As Long = StringOccurance(st, "/>") 'Amount of closing XML tags nodes < /> >
            Dim cntLF As Long = StringOccurance(st, vbCrLf) 'Amount of LF
            If cntLF > 3 Then
                Dim ratio As Single = ((cntGT / cntLF) + (cntLT / cntLF) + (cntCmb / cntLF)) / 3
                If ratio + res > 1 Then
                    res = 1
                Else
                    res = ratio
                End If
            End If


        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Flattens the XML to tab-separated, CRLF-terminated text with a header line. When that gives
    ''' an empty string (no table or no columns), the original XML is returned and parsed as plain
    ''' text.
    ''' </summary>
    Private Function xmlStringToFlatText(ByVal xmlString As String) As String
        'converts an XML string to a CSV like string
        Dim res As String = ""

        Dim xmldt As DataTable = xmlStringToDatatable(xmlString, False, 0, False)
        If Not xmldt Is Nothing Then
            Dim rcd As New RowFieldDelimiters
            rcd.Field = vbTab
            rcd.Row = vbCrLf
            res = dataTableToCSV(xmldt, rcd)
        End If
        If res = "" Then
            WriteDebug("Failed to parse XML data, reverting to original data", DLLogger.LogSeverity_Enum.LogSeverity_Warning)
            res = xmlString
        End If
        Return res
    End Function

    Public Function stringToDataTable(ByVal st As String _
                                      , Optional ByVal TrimWrappingWhiteSpaces As Boolean = True _
                                      , Optional ByVal ResetTruncateIndication As Boolean = False) As DataTable
        'OMG this is our main function and most important.
#Region "Parameter Explanation"
        'OMG this is our main function and most important.
        'This beauty supposed to recieve a text typed data and return a beautiful datatable structure.

        'SYNTAX
        'dataTable=stringToDataTable(stringInput, true, false)

        'ARGS
        'st  - The input string which is the actual text that need to be processed. This attribute is mandatory.
        'TrimWrappingWhiteSpaces - This attribute is default set to true. This is very important attribute.
        'Many times we receive a text that as WHITESPACESS at the beginning or at the end of the text. This is mostly common when we copy a 
        'file content using the mouse and paste it in notepad. When the text is interpreted to a datatable having the white spaces 
        'serious problems with not good datatype recognition. EG if we have a Date field that has 2 extra white spaces at the beginning of 
        'the String there is a chance that the code will not recognize this field as DateFormat and will leave it as String just for safety
        'The TrimWrappingWhiteSpaces variable will tell the code to search for any whitespae at the beginning of the text and at the end of the text
        'before doing any data extraction.
        'ResetTruncateIndication - Whetehr or not to reset the truncation indications, setting this to TRUE resets the IsDataTrunctated flag
#End Region
        'ARGS

        'VARS
        Dim dt As DataTable = Nothing
        Dim dr As DataRow = Nothing
        Dim sdt As DataTable = New DataTable 'this is a schema datatable that holds only the column definition of the main datatable
        Dim SchemaDcnt As Int32
        Dim sdc As structDataTypes 'This is the data type and data length combined structure used to pass around between functions

        Dim CustomHeaderList As List(Of DLCommonFunctions.structDataTypes) 'list of all fields and their types and lengths, is culmulative list
        Dim s As Int32
        Dim e As Int32
        Dim offset As Int32
        Dim RowDelim As Int32 = 0
        Dim HeaderLine As String
        Dim CurrentLine As String

        Dim rowNum As Int32 = 0

        Dim rowFieldDelimiter As RowFieldDelimiters

        '###############################################################################################################
        'this is the beginning of the actual new code.New code starts here.The old code is located between these comments
        '###############################################################################################################

        Dim bCheckHeadersAgain As Boolean = headersIncluded

        '###############################################################################################################
        'Variables for support of textqualifier. TextQualifier signs interpreted as open/close quote and data within field values will arrive as a whole without the effect of the parsing.
        'EG: 1,VPN,"Carlsbad, CA",aaa
        '^^^This string should be interpreted as 4 fields, the third one should contain Carlsbad, CA and therefore not severed to ... "Carlsbad", and " CA"
        '###############################################################################################################
        Dim tqAreaFlags As String = ""

        Dim tmpStep As Int32
        Dim tmpAdd As Int32

        '###############################################################################################################
        'Counting delimiters to determine how many columns are expected to receive
        Dim DefinedColumnCount As Int32 'from delimiter count the number of columns could be defined.
        '###############################################################################################################

        '###############################################################################################################
        'Duplicate Header names counter to append to the fieldname to eliminate duplicates
        '###############################################################################################################
        Dim DuplicateFieldNameIndex As Int32 = 1

        '###############################################################################################################
        'Define column delimiters that should be eleminated if such habbits appear in the string headers and if they get transformed to final column name
        'EG:Age of employee --> Age_of_employee
        '###############################################################################################################
        Dim StdStripString As New List(Of String)
        ' Reset only on request; otherwise the truncation flag keeps its earlier value unless
        ' ApplyInputStringLimit changes it.
        If ResetTruncateIndication Then _IsDataTruncated = False
        StdStripString.Add(" ")
        StdStripString.Add(vbCrLf)
        StdStripString.Add("""")
        StdStripString.Add("'")
        StdStripString.Add("*")
        StdStripString.Add("!")
        StdStripString.Add("@")
        StdStripString.Add("#")
        StdStripString.Add(":")
        StdStripString.Add("(")
        StdStripString.Add(")")
        StdStripString.Add("[")
        StdStripString.Add("]")
        StdStripString.Add("/*")
        StdStripString.Add("*/")
        StdStripString.Add("--")
        StdStripString.Add(",")
        StdStripString.Add(".")
        StdStripString.Add("?")

        '###############################################################################################################


        'Define HeaderList as a list variable, meaning that the data it self be entered as a predefined culmulative list.
        'After it stayed the same for XX lines, then it is a cumulative list and there won't be more columns in the table
        'Additional data should go in the last column itself
        CustomHeaderList = New List(Of structDataTypes)
        sdc = Nothing 'Initialize custom  data type cause it is a structure by def is null in VB so assign it to nothing to make it valid

        WriteDebug("Started, String length: " & st.Length.ToString, DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "stringToDataTable", True)
        'VARS
        LastImportRunStatus = LastImportRunStatusEnum.Init
        ' Trimming comes before XML detection and delimiter guessing, which both sample the first
        ' 10,000 characters.
        If TrimWrappingWhiteSpaces Then st = TrimStringWhiteSpaces(st, True, True)
        'OVERRIDE SUPPORT - IF THE STRING IS TOTALLY XML THEN TRY TO PARSE USING THE XML DATAGEN METHOD
        If AutomaticallyDetectXMLString Then
            'Make a weird check, the string could be an XML dump of the datatype or the values, then it will be formed like this
            '<table><column><name>ID</name><type>int</type></column><column><name>Name</name><type>varchar(50)</type></column></table>
            '<table><row><id>1</id><namme>aaa</namme></row><row><id>2</id><namme>bbb</namme></row></table>
            'IF the pattern is something like that or any other pattern with enclosing text restricted by < and > characters can be XML file.
            ' A currect datatable text can contain these chars in the data but not in the headers
            ';The structure available in XML files has a repatition of tags. <tag1> breaks line with its closing </tag1>
            'If besides of already XML looking content contains also the <?xml version="1.0"></?xml> start tag line then this is as a gold nugget

            'Since the string can be in format of either lines, SO searching linefeeds will be the smartest way to search for repetitions of tags.
            'IF the content can be populated with textual tags (including start of doc tag and LF charachers inside. Then the ratio of tags appearance pert LF charachter must be very metioned = satisfied
            Dim tmp As Single = xmlProbability(st)
            ' The test is strictly above 0.8. A text whose only XML hint is the declaration scores
            ' exactly 0.8 and is not treated as XML.
            If tmp > 0.8 Then
                WriteDebug("XML String detected (p=" & tmp & ")", , , True)
                Me.IsXMLString = True
            Else
                WriteDebug("I don't think this is an XML source. (p=" & tmp & ")")
                Me.IsXMLString = False
            End If
        End If

        'END OF AUTOMATIC CEHCK FOR XML

        'Check if the string is XML string then if yes, process it accordingly
        If IsXMLString Then
            'Inject the xml parsed data as st string
            WriteDebug("Converting XML String to flat string for further analysis", , , True)
            ' From here on, the input is tab/CRLF text with a header line, or the original text
            ' when flattening produced nothing.
            st = xmlStringToFlatText(st)
        End If

        'GUESS DELIMITERS
        rowFieldDelimiter = stringGuessRowFieldDelimiters(st)


        'We must have at least a line break at the end of the string so if none is ther then add it.
        If Not st Is Nothing Then
            ' Makes sure the text ends with the row delimiter, so the last line is closed like the
            ' others. When no row delimiter was found, Len gives 0 and Right returns an empty
            ' string, which equals Nothing in VB, so nothing is appended.
            If Not Right(st, Len(rowFieldDelimiter.Row)) = rowFieldDelimiter.Row Then
                st = st & rowFieldDelimiter.Row
            End If
        End If

        'DATA LENGTH LIMIT (BESIDES OF TRUNCATING THE STRING ALSO EXTENDS TO FIT THE ENDS WITH THE NEXT LINE)
        RaiseEvent ProgressChanged("Applying String Limit", 10)
        ' Must run after the delimiter guess, because it reads the row delimiter from
        ' _CurrentDelimiters, and after the append above.
        st = ApplyInputStringLimit(st)
        'END WITH DATA LENGTH LIMIT

        If rowFieldDelimiter.Row Is Nothing Or rowFieldDelimiter.Row = "" Then
            rowFieldDelimiter.Row = vbCrLf
        End If
        If rowFieldDelimiter.Field Is Nothing Or rowFieldDelimiter.Field = "" Then
            rowFieldDelimiter.Field = vbTab
        End If

        rowFieldDelimiter.TextQualifier = TextQualifier
        ' After the defaults above, Field and Row are always set. This returns Nothing only when
        ' UseTextQualifier is on without a TextQualifier, and the status is then left at Init.
        If rowFieldDelimiter.Field Is Nothing Or rowFieldDelimiter.Row Is Nothing Or (UseTextQualifier And rowFieldDelimiter.TextQualifier Is Nothing) Then
            Return Nothing
        End If

        'Get the fixed col number first (if the functionality was enabled)
        If FixedColNumberEnabled And FixedColNumberAutoCalculate Then
            ' Overwrites the public fixedColNumberValue with the most frequent count of field
            ' delimiters per line; the value stays on the instance for later calls.
            fixedColNumberValue = stringGuessRowFixedSize(st, rowFieldDelimiter)
            WriteDebug("Auto-Fixed column number set to: " & fixedColNumberValue.ToString, DLLogger.LogSeverity_Enum.LogSeverity_Verbose, , True)
        End If

        Try

            Try
                ' The flag string is built once over the whole limited input, and positions in it
                ' match positions in st.
                If UseTextQualifier Then
                    '****************************************************************
                    '****************************************************************
                    'NOTE
                    '****************************************************************

                    'The actual size of a well populated datatable can be gigantic compared to the the original string size.
                    'The fact that the datatable is comprised of different types of datatypes each with a different length while the original string
                    'defined datatype by chars rather than numeric bytes.
                    'A string of 1K Which possibly has 700 char numerical string  will allocate the same space as 24 chars string.
                    'Thus the 24 chars numerical string will allocate a datatype 24 chars long.
                    'We can truncate numerical strings to the most courves length := 36 bytes (c5ca841d-6790-47c7-96dc-12360370e183 etc GUID)
                    'The textual datatype almost endless count has to be defined as a constant data-length lets say 30. This
                    'will be dynamicaly copied to the acual string. This also applies to any inserted string to a datatable where a long string will reasult in
                    'a stright data truncation which is okey and should not be reasoned as an error

                    '****************************************************************
                    '****************************************************************

                    '****************************************************************
                    'SOLUTION CONSIDERATION - PLEASE READ
                    '****************************************************************

                    'The best way that came to my mind is to parse the string first. So the parsing fuctionality is moved to this 
                    'part of the code. Instead of parsing the sting and populateing the datatable at the same time, we compbine the logic
                    'of both functions

                    'Below is a remark from the previous original version of this function. It reasoned that the optimized version is not good in perfromance

                    '- The optimized parsing format is making the parsing process twice as slow because of the extra 
                    'loop that runs after the initial parsing. And since the current function does not follow the
                    'best practice of saving the value locally and then storing it to the datatable, making the parsing 
                    'function parse to strings instead of datatable makes more sense and will be a biggger enhancment
                    'Since the dlWatch utility helped me find that the datatype optmizing part is less than 5% of the total string processing time
                    'I will not add another variable definition which saves unnecessary fields valuse before proceeding to the final datatable.
                    '****************************************************************
                    tqAreaFlags = buildTextQualifiersIgnoreRanges(st, TextQualifier)
                End If
                RaiseEvent ProgressChanged("Starting to parse", 20)
                WriteDebug("Parse: Started", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "stringToDataTable", True)

                dt = New DataTable

                ' s and e are 0-based character positions in st (both start at 0), compared
                ' against Len(st).
                Do While s <= Len(st) And e <= Len(st)
                    'instructs the next column counter 
                    tmpAdd = 0
                    'NOTE for current function only.
                    'The enter line of the processing is defined currently (this version) by the RowDelim (new line) var
                    'Not to be confused with another parse format where the row limit is defined by the datatable row limit

                    'first determine the next field delimeter and row/line delimiter
                    e = st.IndexOf(rowFieldDelimiter.Field, s)
                    ' A field delimiter whose flag is 1 lies inside a qualified value. The search
                    ' then moves to the first unflagged position after it and looks again from
                    ' there; if no unflagged position is left, there is no usable delimiter (-1).
                    ' A delimiter at index 0 is not checked against the flags.
                    If UseTextQualifier And e > 0 Then
                        If tqAreaFlags.Substring(e, 1) = "1" Then
                            'If this is a field delimter enclosed byTextQualifier then ignore it, add whatever is needed and rerun from the new s (Start looking again for a new field delimiter)
                            'Find the position of the next char that is encolosed in text-qualifier and has quote as border and then add whatever charas were skipped during the previous ranger
                            tmpStep = tqAreaFlags.IndexOf("0", e)
                            If tmpStep > 0 Then
                                e = st.IndexOf(rowFieldDelimiter.Field, tmpStep)
                            Else
                                e = -1 'Positon what ever were we had this field delimiter found is replaced by the next EOL row delimter that needs to be searched for. Becaue the previous action finde none it needs to find a
                            End If
                        End If
                    End If

                    ' Ends the row loop once no usable field delimiter is found at or after s;
                    ' text past that point is not read.
                    If e = -1 And tmpAdd = 0 Then Exit Do

                    ' This search starts at e, not s, so it assumes the current line holds at
                    ' least one field delimiter; without one the row runs on into the next line.
                    RowDelim = st.IndexOf(rowFieldDelimiter.Row, e)

                    ' In fixed-column mode the row end is counted in field delimiters, not taken
                    ' from the row delimiter. Starting from the delimiter at e,
                    ' fixedColNumberValue - 1 more are skipped.
                    If FixedColNumberEnabled Then
                        RowDelim = st.IndexOf(rowFieldDelimiter.Field, e)
                        'Move x more instances accordingly
                        For cnt As Integer = 1 To fixedColNumberValue - 1
                            RowDelim = st.IndexOf(rowFieldDelimiter.Field, RowDelim + 1)
                        Next
                        'Now that we reached the point where we have all field delimeters in place, we need to look for
                        Dim delim1Pos As Integer = st.IndexOf(rowFieldDelimiter.Field, RowDelim + 1)
                        Dim delim2Pos As Integer = st.IndexOf(rowFieldDelimiter.Row, RowDelim + 1)
                        ' The smaller index wins, and -1 (not found) is smaller than any hit; in
                        ' that case the check below extends the row to the end of the string.
                        If delim2Pos > delim1Pos Then
                            RowDelim = delim1Pos
                        Else
                            RowDelim = delim2Pos
                        End If
                    End If

                    ' With no row delimiter after e, the rest of the string becomes this row.
                    If RowDelim < e Then
                        RowDelim = Len(st)
                    End If

                    CurrentLine = st.Substring(s, RowDelim - s) 'Returns the BlockOf long stringth of data [RowDelim-s]
                    offset = s


                    dr = Nothing
                    ' Walks the fields of one row; s moves past each field delimiter until it
                    ' passes RowDelim.
                    Do While s <= RowDelim
                        'Getting the header of the next field from the current line which in turn seperates the amount of headers with FieldDelim
                        'e.g should be 'ID, 'title', 'author', 'pubyear', 'remarks'

                        If e < RowDelim Then
                            HeaderLine = st.Substring(s, e - s) 'Returns the next column value ending with Field delimter positioned at e (after the string length is detected).
                        Else
                            ' Last field of the row: the value runs up to RowDelim, so the row
                            ' delimiter itself is not part of it.
                            HeaderLine = st.Substring(s, RowDelim - s) 'Fit last field value plus trim the tailing EOL chars that were found during the RowDelimiter check
                        End If

                        'Parsing the current column value HeaderLine to the data table if the value is empty then this value must be null unless a 0 or a deliberate empty string detection was activated
                        If (Trim(HeaderLine) = "") Or (HeaderLine = "NULL" And treatNullStringAsNull) Then
                            ' Blank or whitespace-only values become Nothing, and so does the text
                            ' NULL when treatNullStringAsNull is set. Option Compare Text makes
                            ' this = ignore case, so null and Null match too.
                            HeaderLine = Nothing
                        ElseIf EliminateQuotedIdentifiers Then
                            ' Qualifier removal applies only to non-null values and uses the
                            ' default double quote, not the TextQualifier property.
                            HeaderLine = EliminateQuotedIdentifier(HeaderLine)
                        End If

                        ' This runs after the NULL check, so with treatEmptyStringAsNull off a
                        ' NULL text also ends up as an empty string.
                        If treatEmptyStringAsNull = False And HeaderLine Is Nothing Then HeaderLine = ""

                        ' Columns are created only while the first line is read. On later lines,
                        ' fields past DefinedColumnCount are skipped, so a line longer than the
                        ' first loses its extra fields and a shorter one leaves the rest DBNull.
                        If rowNum = 0 Then
                            If bCheckHeadersAgain Then
                                'Let the string contains the headers then all columns need to be added in the first line
                                Try
                                    If removeSpecialCharsFromFieldName Then
                                        HeaderLine = stripCharsFromString(HeaderLine, StdStripString)
                                    End If

                                    ' A blank header reaches Columns.Add as an empty name, and
                                    ' DataColumnCollection then gives it a default name such as
                                    ' Column1.
                                    If HandleDuplicateFieldNames Then
                                        ' One counter serves all duplicates: the headers ID, ID,
                                        ' Name, Name become ID, ID_1, Name, Name_2.
                                        If dt.Columns.Contains(Trim(HeaderLine)) Then
                                            'The field exists in the datatable already, rename it to avoid conflict
                                            HeaderLine = HeaderLine & "_" & DuplicateFieldNameIndex
                                            DuplicateFieldNameIndex += 1
                                        End If
                                    End If

                                    'Add the column now to the data table for the current row.
                                    dt.Columns.Add(Trim(HeaderLine))
                                Catch ex As Exception
                                    ' A column name that already exists is recognised from the
                                    ' exception's message text. This happens with a renamed header
                                    ' that collides with an existing one, or with any duplicate
                                    ' when HandleDuplicateFieldNames is off. The whole text is
                                    ' then parsed again as data, with generic field names.
                                    If ex.Message.Contains("already belong") Then
                                        WriteDebug(HeaderLine & " appears more than once, Re-running stringToDatatable without headers", DLLogger.LogSeverity_Enum.LogSeverity_Warning, "stringToDataTable", True)
                                        'Rerun this sub with the headerlist in non header mode.this is done by changing the headersinfo temporory to false and re-call the function as part of being called in the first time.
                                        headersIncluded = False
                                        ' headersIncluded stays False on the instance, so later
                                        ' calls also read the first line as data. The rerun gets
                                        ' the already trimmed, flattened and limited st, and
                                        ' repeats the XML check and delimiter guess on that text.
                                        Dim rtDt As DataTable = stringToDataTable(st, True)
                                        Return rtDt
                                    Else
                                        Throw ex
                                    End If
                                End Try
                            Else
                                'add the column to the data structure
                                dt.Columns.Add("field" & tmpAdd)
                            End If
                            'here we summerize the current amount of columns (The highest number) this string/text has from the second line and beyong
                            DefinedColumnCount = DefinedColumnCount + 1

                            ' Every column starts at Boolean, the narrowest type, with length 1;
                            ' non-null values can only widen it from there.
                            sdc.DataType = Type.GetType("System.Boolean") 'Set the default datatype of each Column heading to False
                            sdc.DataLength = CType("1", Integer) '1 bit is the default data length 
                            CustomHeaderList.Add(sdc) 'This custom header will be filled with all the column types 
                        End If

                        'Writing values to the correct columns using the rowNum (Line) Counter and using the tmpAdd field variable (column index), arranged by type
                        'Writes each line of the string by dt.NewRow returning one Line/Row/Tuple of the all comming together string as dl.Rows. 
                        If bCheckHeadersAgain = False And tmpAdd < DefinedColumnCount Then
                            'Only when the bCheckHeadersAgain=False means all rows are DATA rows then: 
                            If dr Is Nothing Then dr = dt.NewRow 'set a new row in the table. 
                            ' Null values skip type detection entirely, so a column holding only
                            ' nulls keeps its starting Boolean type.
                            If Not HeaderLine Is Nothing Then HeaderLine = Trim(HeaderLine)

                            'Start processing the data type for the first Line (If not automatically setup as namescolumn)
                            If Not HeaderLine Is Nothing Then
                                'First check if data exists to check it, if not then add it to dtr which was just created, if yes, upgrade datatype size and maybe data-type.
                                'Take the datatype of the column being procsessed at the moment starting with the assumption that it is the lowest possible datatype (bool)
                                'check iteratively by coming from the original source datatype and this is also why it will start with bool.
                                'why should you check if bool - Trivial answer: the basic datatype is bool.
                                'A header column receiving a value (field value) from the newly processed row will check the given value and will see
                                'if the datatype of the column is still evaluated right. If not as in the case of a boolean column or an integer which recieves an int64 value
                                'the datatype will grow and evolve to the most effiucient fit.

                                If CustomHeaderList(tmpAdd).DataType IsNot GetType(String) Then
                                    'If type is not string then try to guess the current data type
                                    'Guess the data type of the current actual value of the current field
                                    sdc.DataType = guessDataType(HeaderLine)

                                    'If the data type of the being processed value is integer or double, remove comma separator from the value
                                    If sdc.DataType Is GetType(Int32) Or sdc.DataType Is GetType(Int64) Or sdc.DataType Is GetType(Double) Then
                                        ' Commas are removed before the row stores the value, so
                                        ' the text can convert to the Int32, Int64 or Double
                                        ' column type when the rows are imported.
                                        If EliminateCommaSeparatorInNumbers Then HeaderLine = HeaderLine.Replace(",", "")
                                    End If

                                    ' The ElseIf order below decides how a column widens. A String
                                    ' value turns the column into String. A Boolean column takes
                                    ' the first non-Boolean type it meets. Int32 widens to Int64,
                                    ' and Int32 or Int64 widen to Double. A DateTime or Guid value
                                    ' replaces any other non-String type. After that, a value on a
                                    ' Guid or DateTime column that is not of that type, or a
                                    ' Boolean value on a non-Boolean column, turns the column into
                                    ' String. Pairs not listed, such as an Int32 value on an Int64
                                    ' or Double column, leave the column as it is.
                                    If sdc.DataType Is GetType(String) Then
                                        'Determine the maximum field size of the datatype
                                        Dim maxLenByNewDataType As Int32 = maxStringLengthForDataType(sdc.DataType)
                                        'prevails by saving the condition is setting the top limit for string vars = once we reach it, no lowering will happen
                                        Dim maxLenByPrevDataType As Int32 = maxStringLengthForDataType(CustomHeaderList(tmpAdd).DataType)
                                        ' A column that becomes String gets the larger of the
                                        ' previous type's widest text and this value's length.
                                        ' Example: an Int32 column (10) meeting "abc" becomes
                                        ' String of length 10; a Boolean column (1) meeting
                                        ' "abcdef" becomes String of length 6.
                                        If maxLenByPrevDataType > maxLenByNewDataType Then
                                            maxLenByNewDataType = maxLenByPrevDataType
                                        End If
                                        'Calculate which value is more suitable out of the previous data type or the current one based on maximum len per datatype.
                                        sdc.DataLength = maxLenByNewDataType
                                        If sdc.DataLength < HeaderLine.Length Then sdc.DataLength = HeaderLine.Length

                                        '----------------------------------------------------------------------------------------------------
                                        ' Reset the datatype to a new expanded datatype only if the current datatype is different.
                                        '----------------------------------------------------------------------------------------------------
                                        CustomHeaderList(tmpAdd) = sdc
                                        '----------------------------------------------------------------------------------------------------
                                    ElseIf sdc.DataType IsNot GetType(Boolean) And CustomHeaderList(tmpAdd).DataType Is GetType(Boolean) Then
                                        CustomHeaderList(tmpAdd) = sdc
                                    ElseIf sdc.DataType Is GetType(Int64) And CustomHeaderList(tmpAdd).DataType Is GetType(Int32) Then
                                        '----------------------------------------------------------------------------------------------------
                                        ' If datatype is int64 and the sdc.datatype is int32 then save the new int64
                                        '----------------------------------------------------------------------------------------------------
                                        CustomHeaderList(tmpAdd) = sdc
                                    ElseIf sdc.DataType Is GetType(System.DateTime) Then
                                        ' Any DateTime value resets the column to DateTime, even
                                        ' one that was Int32, Int64 or Double so far.
                                        CustomHeaderList(tmpAdd) = sdc
                                    ElseIf sdc.DataType Is GetType(Guid) Then
                                        ' Any Guid value resets the column to Guid, just as a
                                        ' DateTime value does above.
                                        CustomHeaderList(tmpAdd) = sdc
                                    ElseIf sdc.DataType Is GetType(Double) And (CustomHeaderList(tmpAdd).DataType Is GetType(Int32) Or CustomHeaderList(tmpAdd).DataType Is GetType(Int64)) Then
                                        '----------------------------------------------------------------------------------------------------
                                        ' If datatype is a Double and the sdc.datatype is int32 or int64 then save the new int64
                                        '----------------------------------------------------------------------------------------------------
                                        CustomHeaderList(tmpAdd) = sdc 'int32->bool
                                    ElseIf CustomHeaderList(tmpAdd).DataType Is GetType(Guid) And sdc.DataType IsNot GetType(Guid) Then
                                        '----------------------------------------------------------------------------------------------------
                                        ' If datatype is an previous Guid and the sdc.datatype is not a Guid then resort back to string type
                                        '----------------------------------------------------------------------------------------------------
                                        sdc.DataType = Type.GetType("System.String")
                                        sdc.DataLength = maxStringLengthForDataType(CustomHeaderList(tmpAdd).DataType)
                                        If sdc.DataLength < HeaderLine.Length Then sdc.DataLength = HeaderLine.Length
                                        CustomHeaderList(tmpAdd) = sdc
                                    ElseIf CustomHeaderList(tmpAdd).DataType Is GetType(DateTime) And sdc.DataType IsNot GetType(DateTime) Then
                                        '----------------------------------------------------------------------------------------------------
                                        ' If datatype is an previous datetime and the sdc.datatype is not a datetime then resort back to string type
                                        '----------------------------------------------------------------------------------------------------
                                        sdc.DataType = Type.GetType("System.String")
                                        sdc.DataLength = maxStringLengthForDataType(CustomHeaderList(tmpAdd).DataType)
                                        If sdc.DataLength < HeaderLine.Length Then sdc.DataLength = HeaderLine.Length
                                        CustomHeaderList(tmpAdd) = sdc
                                    ElseIf sdc.DataType Is GetType(Boolean) And CustomHeaderList(tmpAdd).DataType IsNot GetType(Boolean) Then
                                        '----------------------------------------------------------------------------------------------------
                                        ' If datatype is a boolean and the previous datatype is not a boolean then resort back to string type
                                        '----------------------------------------------------------------------------------------------------
                                        sdc.DataType = Type.GetType("System.String")
                                        sdc.DataLength = maxStringLengthForDataType(CustomHeaderList(tmpAdd).DataType)
                                        If sdc.DataLength < HeaderLine.Length Then sdc.DataLength = HeaderLine.Length
                                        CustomHeaderList(tmpAdd) = sdc
                                    End If
                                Else
                                    'The current best fit datatype of the column is String and therefore the data length of the string datatype is checked versus this current string value which will come as is. No more data type check is done
                                    sdc.DataType = Type.GetType("System.String")
                                    ' Once a column is String its type is final; only the length
                                    ' grows to the longest value seen.
                                    If HeaderLine.Length > CustomHeaderList(tmpAdd).DataLength Then
                                        sdc.DataLength = HeaderLine.Length
                                    Else
                                        sdc.DataLength = CustomHeaderList(tmpAdd).DataLength
                                    End If
                                    CustomHeaderList(tmpAdd) = sdc
                                End If
                            End If 'End processing dynamic datatype detection

                            'Assign the current field value HeaderLine to the column with an index of tmpAdd
                            'Stamping row by row with the identified string value
                            dr(tmpAdd) = HeaderLine
                        End If

                        'add the positional values to the string pointers
                        s = e + rowFieldDelimiter.Field.Length
                        'e.g s now should start at the next column
                        'Moves forward to the next column, setting the parser to see the type of value located within the new column header (ID, Title, etc.)
                        If s <= Len(st) And e <= Len(st) Then
                            'This also means that we can't look beyond the length of the string
                            If IgnoreSerialDelimiterAppearance Then
                                'Check if the delimeter is serial delimiters the dirty way but working dude
                                Dim tmpPlus As Integer = st.IndexOf(rowFieldDelimiter.Field, s)
                                If tmpPlus - rowFieldDelimiter.Field.Length = e Then
                                    'Two same seperators occured consecutively "xx,,xx" so skip them all and promote the first pointing starting position
                                    Do While tmpPlus - rowFieldDelimiter.Field.Length = e
                                        e = tmpPlus
                                        tmpPlus = st.IndexOf(rowFieldDelimiter.Field, tmpPlus + rowFieldDelimiter.Field.Length)
                                    Loop
                                Else
                                    e = st.IndexOf(rowFieldDelimiter.Field, s)
                                End If
                            Else
                                e = st.IndexOf(rowFieldDelimiter.Field, s)
                            End If


                            ' Same text-qualifier skip as at the start of the row.
                            If UseTextQualifier And e > 0 Then
                                If tqAreaFlags.Substring(e, 1) = "1" Then
                                    'If this is a field delimter enclosed byTextQualifier then ignore it, add whatever is needed and rerun from the new s (Start looking again for a new field delimiter)
                                    tmpStep = tqAreaFlags.IndexOf("0", e)
                                    If tmpStep > 0 Then
                                        e = st.IndexOf(rowFieldDelimiter.Field, tmpStep)
                                    Else
                                        e = -1 'Positon what ever were we had this field delimiter found is replaced by the next EOL row delimter that needs to be searched for. Becaue the previous action finde none it needs to find a
                                    End If

                                End If
                            End If

                            ' With no further field delimiter, e moves to the end of the string,
                            ' so the row's last field is cut at RowDelim instead.
                            If e = -1 Then e = st.Count
                            tmpAdd = tmpAdd + 1
                        End If

                        'Checking if the rowCancel was activated and if so go out of both loops (the loop within the row loop and the row loop as well.Well after we handled the first line if needed
                        If bstringToDataTableCancel Then
                            bstringToDataTableCancel = False
                            'took out the main loop from the do loop so the cancel will be processed
                            WriteDebug("Cancel Request completed", DLLogger.LogSeverity_Enum.LogSeverity_Information, , True)
                            Exit Do
                        End If
                    Loop  'advances to the start end end pointers of the next column

                    'If one full line (tuple) is read (the last position is on a carraige return, we just do this after reading a row-line) THEN
                    If Not dr Is Nothing Then
                        'Each time the end of line is read (LF+CR), but no all all characters have been parsed, then the next line of data is loaded by the dt.rows.add(dr) row
                        dt.Rows.Add(dr)
                    End If

                    'Row/Line read, Line counters incremented.
                    'rowNum is used to see which is the first line
                    rowNum += 1
                    ' Only the first line can be a header line.
                    bCheckHeadersAgain = False

                    'Begin with next row position as the RowDelim is the one pointing to the beginning of the row.
                    s = RowDelim + rowFieldDelimiter.Row.Count
                    'The sequence is a solid block of random data without identifing whether it is a header pattern or a data pattern.
                    'Moves above the column name patterns or above data contained in the chars if the CustomHeaderList signalled that the 
                    'first line is a data line once trying to evaluate the first bound string line without external column definition. 

                    'Executing DoEvents() less often in each conversion (every 100 lines) to avoid performance reduce when a large string (>50k lines) is processed
                    'Added cancel watchdog support so the function will preciosly cancel the conversion and return whatever was already processed. The previous version
                    'simply crashed. so this time it should gracfully return whatever has already been imported to the table

                    If rowNum Mod 100 = 0 Then
                        ' Application.DoEvents runs every 100 rows, with a log line every 1000. It
                        ' is the only point where UI input, such as a cancel click, is handled
                        ' during parsing. Other UI events, including calls back into this
                        ' instance, can also run there.
                        If rowNum Mod 1000 = 0 Then
                            WriteDebug(rowNum.ToString & " Row/s Done", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "stringToDataTable", True)
                        End If
                        'see if something else came here or should be working asynchronyhusly
                        System.Windows.Forms.Application.DoEvents()

                    End If

                    'Checking if the rowCancel was activated and if so go out of both loops (the loop within the row loop and the row loop as well)
                    If bstringToDataTableCancel Then
                        bstringToDataTableCancel = False
                        WriteDebug("Cancel Request completed", DLLogger.LogSeverity_Enum.LogSeverity_Information, , True)
                        Exit Do
                    End If
                Loop 'Same as above but moves for the next row, if this loop ends then the pointer s should be pointing at the end  of the string

                RaiseEvent ProgressChanged("Optimizing Datatypes", 80)
                WriteDebug("Optimizing and setting best DataTypes", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "stringToDataTable", True)

                'Lets now clone the original table and fix the column datatypes
                sdt = dt.Clone
                ' DataColumn.DataType can be changed only while the table holds no data. That is
                ' why the types are set on an empty clone and the rows are imported afterwards.
                With sdt
                    For SchemaDcnt = 0 To .Columns.Count - 1
                        Try
                            .Columns(SchemaDcnt).DataType = CType(CustomHeaderList(SchemaDcnt).DataType, Type)
                        Catch ex As Exception
                            ReportError(ex, "Warning", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
                            LastImportRunStatus = LastImportRunStatusEnum.PartialSucess
                        End Try
                        If CustomHeaderList(SchemaDcnt).DataType Is GetType(String) Then
                            ' MaxLength is set only on String columns. It is the longest value
                            ' seen, or the previous type's widest text when the column fell back
                            ' to String.
                            .Columns(SchemaDcnt).MaxLength = CustomHeaderList(SchemaDcnt).DataLength
                        End If
                        WriteDebug(.Columns(SchemaDcnt).ColumnName & ": " & CustomHeaderList(SchemaDcnt).DataType.ToString & " (" & sdt.Columns(SchemaDcnt).MaxLength & ")", , , True)
                    Next
                End With

                'Now we have a schema table object "dt" ready, so copy the data rows over
                WriteDebug("Populating DT with fixed-size columns", , , False)
                For Each imprtrow In dt.Rows
                    ' ImportRow converts each stored text to the column's new type. A value the
                    ' type cannot take throws, and the Catch below marks the run Fail and
                    ' rethrows.
                    sdt.ImportRow(imprtrow)

                    'Checking if the rowCancel was activated
                    If bstringToDataTableCancel Then
                        bstringToDataTableCancel = False
                        WriteDebug("Cancel Request completed", DLLogger.LogSeverity_Enum.LogSeverity_Information)
                        LastImportRunStatus = LastImportRunStatusEnum.PartialSucess
                        Exit For
                    End If

                Next

                ' Status stays Init unless a step above changed it. It then becomes Success with
                ' at least one row and Fail with none. A PartialSucess set during retyping or by a
                ' cancelled import is kept.
                If LastImportRunStatus = LastImportRunStatusEnum.Init Then
                    If sdt.Rows.Count > 0 Then
                        LastImportRunStatus = LastImportRunStatusEnum.Success
                    Else
                        LastImportRunStatus = LastImportRunStatusEnum.Fail
                    End If
                End If

            Catch ex As Exception
                Dim msg As String = "Headers=" & bCheckHeadersAgain & ", row=" & rowNum & " col=" & tmpAdd & " value=" & HeaderLine & " dataType=" & sdt.Columns(tmpAdd).DataType.ToString & " dataLen=" & sdt.Columns(tmpAdd).MaxLength
                ReportError(ex, "stringToDataTable", DLLogger.LogSeverity_Enum.LogSeverity_Error, True, msg)
                LastImportRunStatus = LastImportRunStatusEnum.Fail
                Throw ex
            End Try
        Finally
            ' Clears the cancel flag on every exit, including the early return after the header
            ' rerun, so a request made during this call does not carry into the next one.
            bstringToDataTableCancel = False
        End Try

        RaiseEvent ProgressChanged("Done", 100)
        WriteDebug("Parse: Ended", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "stringToDataTable", True)
        Return sdt

    End Function


    ''' <summary>
    ''' Round-trips the table through tab/CRLF text and the normal parser. The instance's settings
    ''' (headersIncluded, null handling, limits, delimiter guessing) therefore apply, column names
    ''' are cleaned again, and values holding tabs or CRLF change the line structure.
    ''' </summary>
    Public Function OptimizeDatatableDataTypes(ByVal dt As DataTable) As DataTable
        'This function will take an existing loose type definition structured datatable and optimize its datatypes to produce a more smooth structured datatable
        Dim res As DataTable = Nothing
        Dim rcd As New RowFieldDelimiters
        rcd.Field = vbTab
        rcd.Row = vbCrLf
        Dim st As String = dataTableToCSV(dt, rcd)

        res = stringToDataTable(st, , )

        Return res
    End Function

    ''' <summary>
    ''' Merges every table into one new table. Columns are the union by name, AddWithKey also copies
    ''' primary keys, and rows with matching key values are combined. Any failure returns Nothing.
    ''' </summary>
    Public Function MergeDatasetToOneDatatable(ByVal ds As DataSet) As DataTable
        'This function loops through any tables it sees inside the dataset and merges all the tables into a single table if possible
        Dim res As New DataTable

        Try
            For Each itm In ds.Tables
                res.Merge(itm, False, MissingSchemaAction.AddWithKey)
            Next
        Catch ex As Exception
            'The method I used was not optimal, if for any reason this functions fails, do nothing, the script will revert to the previous apporach
            res = Nothing
        End Try


        Return res
    End Function

    ''' <summary>
    ''' Clipboard access needs an STA thread. Only Unicode text is read; with no text on the
    ''' clipboard, Nothing is returned. Errors are logged and shown in a message box, and Nothing is
    ''' returned.
    ''' </summary>
    Public Function ClipboardToDataTable() As DataTable
        Dim res As DataTable = Nothing
        Try
            _IsDataTruncated = False

            If Clipboard.ContainsText Then
                WriteDebug("Reading Clipboard: Started", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "ClipboardToDataTable", True)
                Dim st As String = Clipboard.GetText(TextDataFormat.UnicodeText)
                WriteDebug("Reading Clipboard: Ended, Size: " & st.Length, DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "ClipboardToDataTable", True)
                res = stringToDataTable(st)
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            MsgBox("Oops!" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Removes only the listed characters from the chosen ends; other characters that String.Trim
    ''' would remove are kept.
    ''' </summary>
    Public Function TrimStringWhiteSpaces(ByVal TheString As String _
                                          , ByVal prefix As Boolean _
                                          , ByVal suffix As Boolean) As String
        Dim res As String = TheString
        Try
            Dim res_char As New List(Of Char)
            res_char.Add(Chr(0))
            res_char.Add(Chr(9))
            res_char.Add(Chr(10))
            res_char.Add(Chr(11))
            res_char.Add(Chr(12))
            res_char.Add(Chr(13))
            res_char.Add(Chr(32))
            res_char.Add(Chr(255))
            Dim ind As Integer = 0
            If prefix Then
                For ind = 0 To res.Length - 1
                    If Not res_char.Exists(Function(CharInList) CharInList.ToString = res.Substring(ind, 1)) Then
                        Exit For 'from next for loop
                    End If
                    res = res.Remove(ind, 1)
                    ' Removing at ind shifts the next character into ind, so ind steps back and
                    ' the loop reads the same position again.
                    ind = ind - 1
                Next
            End If
            If suffix Then
                For ind = res.Length - 1 To 1 Step -1
                    If Not res_char.Exists(Function(CharInList) CharInList.ToString = res.Substring(ind, 1)) Then
                        Exit For 'from next for loop
                    End If
                    res = res.Remove(ind, 1)
                Next
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function
    ''' <summary>
    ''' A read failure leaves st as Nothing; st.Length then throws, the error goes to the message
    ''' box, and Nothing is returned.
    ''' </summary>
    Public Function FileToDataTable(ByVal Filename As String) As DataTable
        Dim res As DataTable = Nothing
        Try
            WriteDebug("Reading File: " & Filename, DLLogger.LogSeverity_Enum.LogSeverity_Verbose, , True)
            Dim st As String = fileToString(Filename)
            WriteDebug("Reading File: Ended, Size: " & st.Length, DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "fileToString", True)
            res = stringToDataTable(st)
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            MsgBox("Oops!" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Uses StreamReader's default UTF-8, which a byte order mark can switch. With a limit, at most
    ''' LimitInputSizeBytes characters are read, the count coming from the file size in bytes.
    ''' Errors are logged and Nothing is returned.
    ''' </summary>
    Public Function fileToString(ByVal fileName As String) As String
        Dim res As String = Nothing

        Try
            Dim sr As StreamReader = New StreamReader(fileName)

            'Check if input size limit applies
            If Me.LimitInputSizeBytes > 0 Then
                Dim bytesSize As Int64 = FileLen(fileName)
                If bytesSize > LimitInputSizeBytes Then bytesSize = LimitInputSizeBytes
                ' An empty file gives FileLen 0 and a zero-length buffer (0 To -1), so the result
                ' is an empty string.
                Dim buff(0 To bytesSize - 1) As Char
                sr.Read(buff, 0, buff.Length)
                res = New String(buff)
            Else
                res = sr.ReadToEnd
            End If
            sr.Close()

        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' WriteLine adds a CRLF after st. File.CreateText writes UTF-8 without a byte order mark and
    ''' overwrites an existing file of the same name.
    ''' </summary>
    Public Function StringToTempFile(ByVal st As String, ByVal fileExt As String) As String
        'this function gets a string and outputs a temp file with that string as content
        Dim filename As String = System.IO.Path.GetTempPath & GenerateRandomString(10) & "." & fileExt
        Using sw As StreamWriter = File.CreateText(filename)
            sw.WriteLine(st)
            sw.Close()
        End Using
        Return filename
    End Function

    ''' <summary>
    ''' ASCII ranges 48–57, 65–90 and 97–122: the digits and the upper- and lowercase letters.
    ''' </summary>
    Private Function isByteInFriendlyRange(ByVal b As Byte) As Boolean
        Dim res As Boolean = False
        'only allow 0-9,a-z,A-Z

        'allow digits
        If b >= 48 And b <= 57 Then
            res = True
        ElseIf b >= 65 And b <= 90 Then
            'allow uppercase
            res = True
        ElseIf b >= 97 And b <= 122 Then
            'allow lowercase
            res = True
        End If
        Return res
    End Function
    Public Function GenerateRandomString(ByVal stringLength As Int32) As String
        Dim r As New Random
        Dim res As String = ""

        Dim tmpByte As Byte
        Dim i As Integer = 1
        Do While i <= stringLength
            ' Next's upper bound is exclusive, so draws run from 0 to 254. Only 62 of those values
            ' are letters or digits, so each character takes about four draws on average.
            tmpByte = r.Next(0, 255)
            If isByteInFriendlyRange(tmpByte) Then
                res = res & Chr(tmpByte)
                i += 1
            End If
        Loop

        Return res
    End Function
    ''' <summary>
    ''' Processes pending window messages on the calling thread; their handlers, including ones that
    ''' call back into this instance, run before it returns.
    ''' </summary>
    Public Sub DoEvents()
        Try
            My.Application.DoEvents()
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Public Function inArray(ByVal arr() As String, ByVal phrase As String) As Boolean
        Dim st As String
        For Each st In arr
            ' Option Compare Text makes this = ignore case, and a Nothing entry equals an empty
            ' phrase.
            If st = phrase Then Return True
        Next
        Return False
    End Function


#Region "PARSE COMMAND LINE VALUES"
    ''' <summary>
    ''' Returns the text after the argument name plus one separator character, taken from the last
    ''' matching argument. Example: for /db:master and inputArgument /db the result is master, /db
    ''' alone gives an empty string, and no match gives Nothing. Matching is a case-insensitive
    ''' prefix test, so /d also matches /db:master.
    ''' </summary>
    Public Function ParseCommandLineArgs(ByVal inputArgument As String) As String
        Dim res As String
        Dim retVal As String = Nothing

        Try
            For Each it As String In My.Application.CommandLineArgs
                'in this case we cannot case
                If it.ToLower.StartsWith(LCase(inputArgument)) Then
                    If it.Length > inputArgument.Length + 1 Then
                        retVal = it.Remove(0, inputArgument.Length + 1)
                    Else
                        retVal = ""
                    End If
                End If
            Next
            res = retVal
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            res = Nothing
        End Try
        Return res
    End Function

    Public Function ParseCommandLineValues(ByVal inputArgument As String, Optional ByVal nameValueSeperator As String = ":") As String
        'this function is made to pass values, if there are special characters for now it does not convert them as they are legit
        '"/v:a_value" the function returns a_value
        'This is more complex command line parse, no need for whitespaces rather than the command line text seperators.
        Dim t As String = Nothing
        Dim tmp As String = Nothing
        For Each it As String In My.Application.CommandLineArgs
            If it.ToLower.StartsWith(LCase(inputArgument)) Then
                If it.Length > inputArgument.Length + 1 Then
                    ' The argument is lowercased before the name is removed, so the value comes
                    ' back lowercase: /V:A_Value with /v gives a_value. Every occurrence of the
                    ' name is removed, not only the leading one, and the values of several
                    ' matching arguments are joined.
                    t = it.ToLower.Replace(LCase(inputArgument), "")
                    'Legit value or string to return
                    If tmp Is Nothing Then tmp = ""
                    tmp = tmp & Right(t, Len(t) - Len(nameValueSeperator))
                End If
            End If
        Next
        Return tmp

    End Function

#End Region

#Region "PRODUCTS/APPLICATIONS SPECIFIC FUNCTIONS"

    ''' <summary>
    ''' Lists the subkey names of HKLM\SYSTEM\CurrentControlSet\services, one per installed service
    ''' or driver. If the key cannot be opened the call fails, the error is logged, and Nothing is
    ''' returned.
    ''' </summary>
    Public Function getServicesListFromRegistry() As List(Of String)
        Dim res As List(Of String)
        Try
            Dim res2 As New List(Of String)
            Dim ctrlKey As Microsoft.Win32.RegistryKey
            Dim i As Integer
            ctrlKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\services")

            Dim subKeyNames() As String
            subKeyNames = ctrlKey.GetSubKeyNames()
            ctrlKey.Close()
            For i = 0 To UBound(subKeyNames)
                res2.Add(subKeyNames(i).ToString)
            Next i
            res = res2
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            res = Nothing
        End Try
        Return res
    End Function

    Private Function findSQLServiceText(ByVal lstItem As String) As Boolean
        Try
            ' String.Contains is ordinal, so only uppercase SQL matches; Option Compare Text does
            ' not apply to it.
            If lstItem.Contains("SQL") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function getLocalSQLServices() As List(Of String)
        getLocalSQLServices = Nothing
        Try
            Dim res As List(Of String) = getServicesListFromRegistry()
            Dim res2 As New List(Of String)
            For Each service In res.FindAll(AddressOf findSQLServiceText)
                ' MSSQLSERVER is the default instance's service and MSSQL$<name> a named
                ' instance's. This = ignores case under Option Compare Text, but Contains does
                ' not. A Nothing service list throws, and Nothing is returned.
                If service = "MSSQLSERVER" Or service.Contains("MSSQL$") Then
                    res2.Add(service)
                End If
            Next
            getLocalSQLServices = res2
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            getLocalSQLServices = Nothing
        End Try
    End Function

    Public Function getLocalSQLInstanceNames() As List(Of String)
        getLocalSQLInstanceNames = Nothing
        Try
            Dim res As List(Of String) = getLocalSQLServices()
            Dim res2 As New List(Of String)
            For Each service In res
                If service.Contains("MSSQL$") Then
                    ' Named instances become .\name and the default instance becomes ".", the
                    ' local-server forms that SQL Server connection strings accept.
                    res2.Add(".\" & Replace(service, "MSSQL$", ""))
                End If
                If service = "MSSQLSERVER" Then res2.Add(".")
            Next
            getLocalSQLInstanceNames = res2
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            getLocalSQLInstanceNames = Nothing
        End Try
    End Function
#End Region

#Region "WINDOWS SPECIFIC FUNCTIONS"


    Public Function GetCPUUsagePercent() As Integer
        Dim res As Integer = 0

        Using pc As New System.Diagnostics.PerformanceCounter("Processor", "% Processor Time", "_Total")
            ' A rate counter's first NextValue returns 0; the second, one second later, gives the
            ' average over that second. The call blocks the thread for that second, and the Single
            ' result is rounded to Integer.
            pc.NextValue()
            Threading.Thread.Sleep(1000)
            res = pc.NextValue()
        End Using

        Return res
    End Function

#End Region

#Region "FILE PATHS FUNCTIONS"

    ''' <summary>
    ''' Returns the matches in PATH order, one per PATH entry that holds the file, or an empty array
    ''' when none does. A directory listed twice in PATH yields the same path twice.
    ''' </summary>
    Public Function findFileInPathEnvironment(ByVal fileToFind As String) As String()
        Dim cnt As Integer
        Dim arr() As String = {}
        Dim arr_sy() As String = Split(Environment.GetEnvironmentVariable("PATH"), ";")

        cnt = 0

        For Each i As String In arr_sy

            If IO.File.Exists(i & "\" & fileToFind) Then
                ReDim Preserve arr(cnt)
                arr.SetValue(i & "\" & fileToFind, cnt)
                cnt += 1
            End If
        Next

        Return arr
    End Function

    ''' <summary>
    ''' Returns filename unchanged when no PATH entry holds it. The newest file is chosen by product
    ''' major and minor version only. On a tie the earlier PATH entry is kept, and files without
    ''' version info count as 0.0.
    ''' </summary>
    Public Function GetFileFullPath(ByVal filename As String _
                                    , ByVal FilePathChooseMethod As FilePathChooseMethodEnum) As String
        'Only file name was provided. High ability that the caller is looking for a full search path. 
        'At the moment information about whether the file was found or not will be passed in the return param as an empty string or even as the original file name
        Dim res As String = filename
        Try
            Dim ar() As String = findFileInPathEnvironment(filename)

            'Log if file name exists and in which locations
            If ar.Count = 1 Then
                res = ar(0)
                Return res
            End If

            If ar.Count > 1 Then
                If FilePathChooseMethod = FilePathChooseMethodEnum.ChooseFirstFile Then
                    res = ar(0)
                ElseIf FilePathChooseMethod = FilePathChooseMethodEnum.ChooseLastFile Then
                    res = ar(ar.Count - 1)
                ElseIf FilePathChooseMethod = FilePathChooseMethodEnum.ChooseNewestFile Then
                    Dim tmpNewestIdx As Integer = 0
                    Dim tmpFvi As System.Diagnostics.FileVersionInfo = FileVersionInfo.GetVersionInfo(ar(0))
                    For i As Integer = 1 To ar.Count - 1
                        Dim fvi As System.Diagnostics.FileVersionInfo = FileVersionInfo.GetVersionInfo(ar(i))
                        If fvi.ProductMajorPart > tmpFvi.ProductMajorPart Or (fvi.ProductMajorPart = tmpFvi.ProductMajorPart And fvi.ProductMinorPart > tmpFvi.ProductMinorPart) Then
                            'There's a newer version out there, set it as the newest file index
                            tmpFvi = fvi
                            tmpNewestIdx = i
                        End If
                    Next
                    res = ar(tmpNewestIdx)
                End If
            End If

        Catch ex As Exception
            ReportError(ex, "DLCommonFunctions.GetFileFullPath", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return res
    End Function

#End Region

#Region "SIZE UNITS AND TIME UNITS FUNCTIONS"

    ''' <summary>
    ''' Input is in KB, and each step divides by 1024. Example: 1536 gives 1.5mb and 3145728 gives
    ''' 3gb. Math.Round rounds halves to even, and the number is formatted with the current culture.
    ''' </summary>
    Public Function getBestSizeUnit(ByVal sizeInKb As Double, Optional ByVal RoundDigits As Integer = 2) As String
        'Gets raw size in KB and returns a string of the appropriate size unit
        Dim res As String = ""

        If sizeInKb < 1024 Then
            res = res & Math.Round(sizeInKb, RoundDigits) & "kb"
        ElseIf sizeInKb >= 1024 And sizeInKb < (1024 * 1024) Then
            res = res & (Math.Round(sizeInKb / 1024, RoundDigits)) & "mb"
        ElseIf sizeInKb >= (1024 * 1024) And sizeInKb < (1024 * 1024 * 1024) Then
            res = res & (Math.Round(sizeInKb / 1024 / 1024, RoundDigits)) & "gb"
        Else
            res = res & Math.Round(sizeInKb / 1024 / 1024 / 1024, RoundDigits) & "tb"
        End If

        Return res
    End Function

    ''' <summary>
    ''' Bands: seconds under 60, minutes under 3600, hours under 86400, days under 604800 (7 days),
    ''' weeks under 2592000 (30 days), months under 31536000 (365 days), then years. Example: 5400
    ''' gives Round(1.5) = 2, so "2 hours ago". 3600 gives "1 hour ago" once the s is removed.
    ''' Values at or above a positive NeverValue give " never" with a leading space; the default
    ''' 999999999 is about 31.7 years.
    ''' </summary>
    Public Function getBestTimeUnit(ByVal tSeconds As Long _
                                    , Optional ByVal RoundDigits As Integer = 0 _
                                    , Optional ByVal AddAgoString As Boolean = True _
                                    , Optional ByVal NeverValue As Int64 = 999999999) As String
        '###############################################################################################################################################################################################
        'Print time differences and disaply seconds rather than the seconds back to the actual Getdate values
        '###############################################################################################################################################################################################
        '-----------------------------------------------------------------------------
        'The function gets a value of time unit return its string representatins
        'Sample: a value of 3600 will be translated to 1 hour
        '-----------------------------------------------------------------------------
        '###############################################################################################################################################################################################
        Dim res As String = ""
        Dim szFit As Double = 0
        Dim aboString As String = "" 'a_bo_String - When set this should be ago in template form
        If AddAgoString Then aboString = " ago" Else aboString = "" 'this variable must appear since many calling processes have this variable defined and they pass it as argument. The argument just defines what ago text version is default

        If tSeconds < 60 Then
            'All amounts of time that are smaller in value than 1 minute
            szFit = tSeconds 'Assign the size value to this var
            res = res & tSeconds & " seconds" & aboString
        ElseIf tSeconds >= 60 And tSeconds < 3600 Then
            'All amounts of time that are much more than 1 clock minutes
            szFit = Math.Round(tSeconds / 60, RoundDigits) 'Time to assign the most fitted unit to store the amount in
            res = res & szFit & " minutes" & aboString 'Assigns the most fitted unit to the szFit variable
        ElseIf tSeconds >= 3600 And tSeconds < 86400 Then
            'All amounts of time that are much more than 1 clock hour
            szFit = Math.Round(tSeconds / 60 / 60, RoundDigits)
            res = res & szFit & " hours" & aboString
        ElseIf tSeconds >= 86400 And tSeconds < 604800 Then
            'All amounts of time that are much more than 1 clock day
            szFit = Math.Round(tSeconds / 60 / 60 / 24, RoundDigits)
            res = res & szFit & " days" & aboString
        ElseIf tSeconds >= 604800 And tSeconds < 2592000 Then
            'All amounts of time that are much more than 1 week
            szFit = Math.Round(tSeconds / 60 / 60 / 24 / 7, RoundDigits)
            res = res & szFit & " weeks" & aboString
        ElseIf tSeconds >= 2592000 And tSeconds < 31536000 Then
            'All amounts of time that are much more than 1 month
            szFit = Math.Round(tSeconds / 60 / 60 / 24 / 30, RoundDigits)
            res = res & szFit & " months" & aboString
        ElseIf tSeconds >= 31536000 Then
            'All amounts of time that are much more than 1 year
            szFit = Math.Round(tSeconds / 60 / 60 / 24 / 365, RoundDigits)
            res = res & szFit & " years" & aboString
        End If

        'If size is single digit and ends with 's' then remove it
        If Math.Floor(szFit) = 1 Then res = res.Remove(res.Length - 1 - aboString.Length, 1)

        If tSeconds >= NeverValue And NeverValue > 0 Then res = " never"

        Return res
    End Function

#End Region

#Region "FILE VERSION FUNCTIONS"
    ''' <summary>
    ''' Returns Nothing when the file does not exist. With tryToLocateFullPath the name is resolved
    ''' through PATH, newest product version first, and a name not found there is checked as given,
    ''' relative to the current directory.
    ''' </summary>
    Public Function getFileVersion(ByVal filename As String, Optional ByVal tryToLocateFullPath As Boolean = False) As FileVersionInfo
        'Returns the file version of the file
        'Optional TryToLocateFullPath : return the file version that fits the needs
        Dim res As FileVersionInfo
        Try

            If tryToLocateFullPath Then
                filename = GetFileFullPath(filename, FilePathChooseMethodEnum.ChooseNewestFile)
            End If
            If IO.File.Exists(filename) Then
                res = FileVersionInfo.GetVersionInfo(filename)
                Return res
            End If
            res = Nothing
        Catch ex As Exception
            ReportError(ex, "DLCommonFunctions.getFileVersion", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            res = Nothing
        End Try
        Return res
    End Function
#End Region

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Replaces the logger created by the field initializer. WriteDebug writes through it, so it
    ''' must not be Nothing when messages are exposed.
    ''' </summary>
    Public Sub New(ByVal TheloggerObject As DLLogger)
        MyLogger = TheloggerObject
    End Sub


End Class
End Namespace

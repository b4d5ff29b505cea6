''' <summary>
''' Shared helpers for a Windows Forms program. The module keeps the current product name, which
''' DefFileExist combines with the data folder from GetDataPath; that folder comes from a
''' /datapath"…" command-line switch or else the DATA folder under the program directory. It also
''' provides cursor and message-box wrappers (ErrorBox and UserMessage reset the cursor before
''' showing a box), string trimming and splitting helpers, and reading and editing of user-code
''' blocks in text files. It sorts an index array by the strings it points to and searches it, with
''' both routines using positions 1 to UBound and ignoring element 0. It also has input validation,
''' hex formatting and word wrapping. Most routines install an error handler, so a failure usually
''' yields a default or fallback value rather than an exception.
''' </summary>
Public Module Extension
    Private Declare Function CreateKey Lib "davedec" (ByVal lpProduct As String, ByVal lpKey As String) As Short
    Public ObjectCollection As New Collection
    Private lastTick As Integer
    ''' <summary>
    ''' Product name set by DefSetProduct and read by DefGetProduct and DefFileExist; it stays
    ''' Nothing until DefSetProduct is first called.
    ''' </summary>
    Private szProduct As String
    Public Sub DefSetProduct(ByRef Name As String)
        On Error Resume Next
        szProduct = Name

    End Sub
    Public Function DefGetProduct() As String
        On Error Resume Next
        DefGetProduct = szProduct
    End Function
    ''' <summary>
    ''' Looks for &lt;datapath&gt;&lt;product&gt;.def; Dir returns an empty string when nothing
    ''' matches, and if Dir raises, the assignment is skipped and the result stays False.
    ''' </summary>
    Public Function DefFileExist() As Boolean
        On Error Resume Next
        DefFileExist = Not (Dir(GetDataPath() & szProduct & ".def", FileAttribute.Normal) = "")
    End Function
    ''' <summary>
    ''' Adds a trailing backslash only when the directory path is longer than two characters; a
    ''' shorter value is returned unchanged.
    ''' </summary>
    Public Function GetAppPath() As String
        On Error Resume Next
        If Len(My.Application.Info.DirectoryPath) > 2 Then
            GetAppPath = My.Application.Info.DirectoryPath & "\"
        Else
            GetAppPath = My.Application.Info.DirectoryPath
        End If
    End Function
    ''' <summary>
    ''' The switch must be written as /datapath followed directly by a quoted path. With Command =
    ''' /datapath"D:\x", i1 = 1, the opening quote is at 10, the path starts at i1 + 10 = 11 and the
    ''' closing quote is found at 15, so the length is 15 - 1 - 10 = 4, giving D:\x and then D:\x\
    ''' after the backslash is added.
    ''' </summary>
    Public Function GetDataPath() As String
        On Error Resume Next
        If InStr(Command, "/datapath" & Chr(34), CompareMethod.Binary) > 0 Then
            Dim i1, i2 As Short
            i1 = InStr(Command, "/datapath" & Chr(34), vbBinaryCompare)
            ' The search for the closing quote starts at i1 + 11, one character after the path
            ' begins, so the path has at least one character.
            i2 = InStr(i1 + 11, Command, Chr(34), vbBinaryCompare)
            GetDataPath = Mid(Command, i1 + 10, i2 - i1 - 10)
            If Right(GetDataPath, 1) <> "\" Then GetDataPath &= "\"
        Else
            GetDataPath = GetAppPath() & "DATA\"
        End If

    End Function
    ''' <summary>
    ''' Paired with NormalCursor; UserMessage and ErrorBox call NormalCursor themselves, so callers
    ''' need not reset the cursor before reporting.
    ''' </summary>
    Public Sub WaitCursor()
        On Error Resume Next
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

    End Sub
    Public Sub NormalCursor()
        On Error Resume Next
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow


    End Sub
    Public Sub SetCursor(ByRef iState As System.Windows.Forms.Cursor)
        On Error Resume Next
        System.Windows.Forms.Cursor.Current = iState


    End Sub
    ''' <summary>
    ''' Returns the current cursor as an untyped Object, so the value can be saved and later passed
    ''' back to SetCursor.
    ''' </summary>
    Public Function GetCursor()
        On Error Resume Next
        GetCursor = System.Windows.Forms.Cursor.Current


    End Function
    Public Sub UserMessage(ByRef InfoStr As String)
        On Error Resume Next
        NormalCursor()

        MsgBox(InfoStr, vbInformation, My.Application.Info.Title)

    End Sub
    ''' <summary>
    ''' Walks forward through every backslash and keeps the last position found. For C:\a\b.txt the
    ''' backslashes are at 3 and 5, so Mid from 6 gives b.txt; text with no backslash is returned
    ''' whole because iNew stays 0.
    ''' </summary>
    Public Function StripPath(ByRef szLine As String) As String
        On Error Resume Next
        Dim iPos, iNew As Short
        iPos = InStr(szLine, "\", CompareMethod.Binary)
        iNew = 0
        While iPos > 0
            iNew = iPos
            iPos = InStr(iPos + 1, szLine, "\", CompareMethod.Binary)
        End While
        StripPath = Mid(szLine, iNew + 1)

    End Function
    ''' <summary>
    ''' Uses only the first occurrence of szKey and skips one more character after it as a
    ''' separator, then trims. For NAME= foo with key NAME=, Mid starts at 1 + 5 + 1 = 7 and yields
    ''' foo; when the key is absent the result is empty.
    ''' </summary>
    Public Function StripKeyAndSpace(ByRef szLine As String, ByRef szKey As String) As String
        On Error Resume Next
        Dim iPos As Short
        Dim sMsg As String
        sMsg = ""
        iPos = InStr(szLine, szKey, CompareMethod.Binary)
        If iPos > 0 Then
            sMsg = Mid(szLine, iPos + Len(szKey) + 1)
        End If
        StripKeyAndSpace = Trim(sMsg)
    End Function
    ''' <summary>
    ''' Returns the directory part without its final backslash: C:\a\b.txt has length 10 and the
    ''' file name has length 5, so 10 - 5 - 1 = 4 gives C:\a. With no backslash the length is -1,
    ''' Mid raises, and the handler returns an empty string.
    ''' </summary>
    Public Function StripFilenameAndExtension(ByRef szFile As String) As String
        On Error GoTo 1
        StripFilenameAndExtension = Mid(szFile, 1, Len(szFile) - Len(StripPath(szFile)) - 1)
        Exit Function
1:      StripFilenameAndExtension = ""

    End Function
    ''' <summary>
    ''' Cuts at the last dot in the whole string, so a.b.c becomes a.b; text without a dot is
    ''' returned unchanged.
    ''' </summary>
    Public Function StripExtension(ByRef szFile As String) As String
        On Error Resume Next
        Dim iPos As Short
        iPos = InStr(szFile, ".", CompareMethod.Binary)
        If iPos > 0 Then
            While InStr(iPos + 1, szFile, ".", CompareMethod.Binary) > 0
                iPos = InStr(iPos + 1, szFile, ".", CompareMethod.Binary)
            End While
            StripExtension = Mid(szFile, 1, iPos - 1)
        Else
            StripExtension = szFile
        End If
    End Function
    ''' <summary>
    ''' Each &lt;nl&gt; marker becomes a carriage return. Because s is ByRef, the caller's string is
    ''' changed too. The Boolean result converted to Short is -1 for Yes and 0 for No.
    ''' </summary>
    Public Function Ask(ByRef s As String) As Short
        On Error Resume Next
        Dim l As Short
        While InStr(s, "<nl>", CompareMethod.Binary) > 0
            l = InStr(s, "<nl>", CompareMethod.Binary)
            s = Mid(s, 1, l - 1) & Chr(13) & Mid(s, l + 4)
        End While
        Ask = MsgBox(s, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Application.Info.Title) = MsgBoxResult.Yes
    End Function
    ''' <summary>
    ''' Handles &lt;nl&gt; markers and modifies s in the same way as Ask; returns -1 for Retry and 0
    ''' for Cancel.
    ''' </summary>
    Public Function Retry(ByRef s As String) As Short
        On Error Resume Next
        Dim l As Short
        While InStr(s, "<nl>", CompareMethod.Binary) > 0
            l = InStr(s, "<nl>", CompareMethod.Binary)
            s = Mid(s, 1, l - 1) & Chr(13) & Mid(s, l + 4)
        End While
        Retry = MsgBox(s, MsgBoxStyle.RetryCancel + MsgBoxStyle.Question, My.Application.Info.Title) = MsgBoxResult.Retry
    End Function
    ''' <summary>
    ''' VBErrorDesc defaults to an empty string, not Nothing, so the first branch runs only when a
    ''' caller passes Nothing explicitly. Otherwise both texts are shown, separated by a blank line.
    ''' </summary>
    Public Sub ErrorBox(ByRef ErrorDesc As String, Optional ByRef VBErrorDesc As String = "", Optional ByRef bCritical As Boolean = False)
        On Error Resume Next

        NormalCursor()

        If IsNothing(VBErrorDesc) = True Then
            MsgBox(ErrorDesc, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Application.Info.Title)
            Exit Sub
        End If
        If IsNothing(bCritical) = True Then
            MsgBox(ErrorDesc & vbCrLf & vbCrLf & VBErrorDesc, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Application.Info.Title)
            Exit Sub
        End If
        ' On a critical error, End stops the whole application once the box is closed, so no code
        ' after the ErrorBox call in the caller runs.
        If bCritical = True Then
            MsgBox("FATAL ERROR !" & vbCrLf & vbCrLf & "PRESS OK TO TERMINATE THE APPLICATION !" & vbCrLf & vbCrLf & ErrorDesc & vbCrLf & VBErrorDesc, _
                                  MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Application.Info.Title)
            End

        Else
            MsgBox(ErrorDesc & vbCrLf & vbCrLf & VBErrorDesc, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Application.Info.Title)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Starts from 2147483648, one above the largest Integer, so any argument in Integer range
    ''' replaces it. With no arguments, UBound is -1, the loop is skipped and that start value is
    ''' returned. Comparisons are late-bound, and a value that cannot be compared makes the result
    ''' 0; Min(3, 7, -2) gives -2.
    ''' </summary>
    Public Function Min(ByVal ParamArray v() As Object) As Object
        On Error GoTo con_fl
        Dim i As Short, min_wert
        min_wert = 2147483648.0#
        For i = 0 To UBound(v)
            If v(i) < min_wert Then
                min_wert = v(i)
            End If
        Next
        Min = min_wert
        Exit Function
con_fl: Min = 0

    End Function
    ''' <summary>
    ''' Mirror of Min, starting from -2147483648, the smallest Integer. An empty argument list
    ''' returns that start value, and a comparison error returns 0.
    ''' </summary>
    Public Function Max(ByVal ParamArray v() As Object) As Object
        On Error GoTo con_fl
        Dim i As Short, max_wert
        max_wert = -2147483648.0#
        For i = 0 To UBound(v)
            If v(i) > max_wert Then
                max_wert = v(i)
            End If
        Next
        Max = max_wert
        Exit Function
con_fl: Max = 0

    End Function
    Public Sub Terminate()
        On Error Resume Next
        End

    End Sub
    ''' <summary>
    ''' Every non-empty key must occur in the line, case-sensitively. Keys must be filled from the
    ''' left: a blank szKey2 with a filled szKey3, or all keys blank, matches no branch and returns
    ''' False.
    ''' </summary>
    Public Function CheckLineForKeys(ByRef szLine As String, ByRef szKey1 As String, ByRef szKey2 As String, ByRef szKey3 As String) As Boolean
        On Error Resume Next
        CheckLineForKeys = False
        If (szKey1 <> "") And (szKey2 <> "") And (szKey3 <> "") Then
            CheckLineForKeys = (InStr(szLine, szKey1, CompareMethod.Binary) > 0) And (InStr(szLine, szKey2, CompareMethod.Binary) > 0) And (InStr(szLine, szKey3, CompareMethod.Binary) > 0)
        ElseIf (szKey1 <> "") And (szKey2 <> "") And (szKey3 = "") Then
            CheckLineForKeys = (InStr(szLine, szKey1, CompareMethod.Binary) > 0) And (InStr(szLine, szKey2, CompareMethod.Binary) > 0)
        ElseIf (szKey1 <> "") And (szKey2 = "") And (szKey3 = "") Then
            CheckLineForKeys = (InStr(szLine, szKey1, CompareMethod.Binary) > 0)
        End If

    End Function
    ''' <summary>
    ''' Reads the file line by line until the first line that contains szKey once tabs are replaced
    ''' by spaces. It then collects the following lines up to, but not including, a line that
    ''' contains USER CODE END, or up to the end of the file. The result is an empty string when the
    ''' key is absent or when reading fails before the text is built.
    ''' </summary>
    Public Function GetUserCode(ByRef szFile As String, ByRef szKey As String) As String
        On Error GoTo falsch
        Dim s As String = ""
        Dim iFile As Object
        Dim szLine, szCode As String
        szCode = ""


        iFile = FreeFile()
        FileOpen(iFile, szFile, OpenMode.Input)

        Dim bFound As Boolean
        bFound = False
        While Not EOF(iFile)
            szLine = LineInput(iFile)
            If InStr(RemoveTabs(szLine), szKey, CompareMethod.Binary) > 0 Then
                bFound = True
                Exit While
            End If
        End While

        If bFound = True Then
            While Not EOF(iFile)
                szLine = LineInput(iFile)
                If InStr(RemoveTabs(szLine), "USER CODE END", CompareMethod.Binary) > 0 Then Exit While
                s = (s & szLine & vbCrLf)
            End While
        End If

        If s <> "" Then
            ' Drops the final CRLF, two characters, that the loop appends after the last collected
            ' line.
            szCode = Mid(s, 1, Len(s) - 2)
        End If

        FileClose(iFile)
        GetUserCode = (szCode)
        Exit Function
falsch: GetUserCode = (szCode)

    End Function
    ''' <summary>
    ''' Replaces each tab with one space, searching again from the start each time; the position is
    ''' held in a Short, and any error returns the original line.
    ''' </summary>
    Public Function RemoveTabs(ByRef szLine As String) As String
        On Error GoTo falsch
        Dim i As Short, s As String
        s = szLine
        While InStr(s, vbTab, CompareMethod.Binary) > 0
            i = InStr(s, vbTab, CompareMethod.Binary)
            s = (Mid(s, 1, i - 1) & " " & Mid(s, i + 1))
        End While
        RemoveTabs = (s)
        Exit Function
falsch: RemoveTabs = (szLine)

    End Function
    ''' <summary>
    ''' Prepends szCode and a CRLF to the caller's text unless szCode already occurs anywhere in it,
    ''' even inside a longer line.
    ''' </summary>
    Public Sub AddLineToUserCode(ByRef szUser As String, ByRef szCode As String)
        On Error Resume Next
        If InStr(szUser, szCode, CompareMethod.Binary) > 0 Then Exit Sub ' Found
        szUser = szCode & vbCrLf & szUser

    End Sub
    ''' <summary>
    ''' Repeats until szCode no longer occurs. Each pass cuts from the start of the match through
    ''' the next CRLF, or to the end when no CRLF follows. So a"CRLF"XY"CRLF"b with XY becomes
    ''' a"CRLF"b, and text before a match on the same line is kept. Any error clears szUser.
    ''' </summary>
    Public Sub RemoveLinesFromUserCode(ByRef szUser As String, ByRef szCode As String)
        On Error GoTo ende
        Do
            Dim i As Short
            Dim j As Short
            i = InStr(szUser, szCode, CompareMethod.Binary)
            If i <= 0 Then Exit Sub
            j = InStr(i, szUser, vbCrLf, CompareMethod.Binary)
            If j > 0 Then
                szUser = (Mid(szUser, 1, i - 1) & Mid(szUser, j + 2))
            Else
                szUser = (Mid(szUser, 1, i - 1))
            End If
        Loop

        Exit Sub
ende:   szUser = ""

    End Sub
    ''' <summary>
    ''' Returns Nothing after showing an error box when the file cannot be loaded; Image.FromFile
    ''' keeps the file open for as long as the image exists.
    ''' </summary>
    Public Function LoadBitmap(ByRef s As String)
        On Error GoTo falsch
        LoadBitmap = Image.FromFile(s)
        Exit Function
falsch: ErrorBox("Can not load bitmap.", Err.Description)
        LoadBitmap = Nothing

    End Function
    ''' <summary>
    ''' Sorts only lIndexArr, positions 1 to UBound, so that sArr(lIndexArr(k)) rises with k; sArr
    ''' itself is never moved. The scratch buffer has the same bounds and is shrunk again
    ''' afterwards.
    ''' </summary>
    Public Function MergeSortStart(ByRef sArr() As String, ByRef lIndexArr() As Integer) As Boolean
        On Error GoTo falsch
        Dim sCArr() As Integer
        ReDim sCArr(UBound(lIndexArr))
        MergeSortStart = MergeSort(sArr, lIndexArr, sCArr, 1, UBound(lIndexArr))
        ReDim sCArr(0)
        Exit Function
falsch: MergeSortStart = False

    End Function
    ''' <summary>
    ''' Top-down merge sort with ordinal StrComp. The left half is copied into the buffer in order
    ''' and the right half in reverse, so the merge takes i upward from l and j downward from r.
    ''' Ties take the right-hand item. With sArr(1..3) = c, a, b and indexes 1, 2, 3, the result is
    ''' 2, 3, 1.
    ''' </summary>
    Private Function MergeSort(ByRef sArr() As String, ByRef lIndexArr() As Integer, ByRef lIndexSortArr() As Integer, ByRef l As Integer, ByRef r As Integer) As Boolean
        On Error GoTo falsch
        Dim i, j, k, m As Integer
        MergeSort = False
        If r - l > 0 Then
            m = (r + l) \ 2
            MergeSort(sArr, lIndexArr, lIndexSortArr, l, m)
            MergeSort(sArr, lIndexArr, lIndexSortArr, m + 1, r)
            For i = m To l Step -1
                lIndexSortArr(i) = lIndexArr(i)
            Next i
            i = l
            For j = m + 1 To r Step 1
                ' Position r + m + 1 - j reverses the right half: j = m + 1 lands at r and j = r
                ' lands at m + 1.
                lIndexSortArr(r + m + 1 - j) = lIndexArr(j)
            Next j
            j = r
            For k = l To r Step 1
                If StrComp(sArr(lIndexSortArr(i)), sArr(lIndexSortArr(j)), CompareMethod.Binary) < 0 Then
                    lIndexArr(k) = lIndexSortArr(i)
                    i = i + 1
                Else
                    lIndexArr(k) = lIndexSortArr(j)
                    j = j - 1
                End If
            Next k
        End If
        MergeSort = True
        Exit Function
falsch: MergeSort = False

    End Function
    ''' <summary>
    ''' lIndexArr must already be sorted by MergeSortStart over the same sArr, and the comparison is
    ''' the same ordinal one. The result is the stored index, a position in sArr, or -1. With the
    ''' sorted indexes 2, 3, 1 for c, a, b, searching for b checks middle 2 and returns 3.
    ''' </summary>
    Public Function BinarySearch(ByRef sKey As String, ByRef sArr() As String, ByRef lIndexArr() As Integer) As Integer
        On Error GoTo falsch
        BinarySearch = -1
        Dim lSearchResult As Short
        Dim low As Integer = 1
        Dim high As Integer = UBound(sArr)
        ' An array whose upper bound is 0 holds no searchable entries, because position 0 is not
        ' used.
        If high = 0 Then Exit Function
        Dim middle As Integer
        Do
            middle = (low + high) \ 2
            lSearchResult = StrComp(sKey, sArr(lIndexArr(middle)), CompareMethod.Binary)
            If lSearchResult < 0 Then
                high = middle - 1
            ElseIf lSearchResult > 0 Then
                low = middle + 1
            Else
                BinarySearch = (lIndexArr(middle))
                Exit Function
            End If
            If low > high Then
                BinarySearch = -1
                Exit Function
            End If
        Loop
        Exit Function
falsch: BinarySearch = -1

    End Function
    ''' <summary>
    ''' The Directory attribute lets Dir match directories named *.def as well as normal files. The
    ''' result starts as True, so it stays True if Dir raises.
    ''' </summary>
    Friend Function NoProductsInstalled() As Boolean
        On Error Resume Next
        NoProductsInstalled = True
        NoProductsInstalled = (Dir(GetDataPath() & "*.def", FileAttribute.Directory) = "")

    End Function
    ''' <summary>
    ''' S, V and W give trimmed text and F gives the text unchanged. H gives plain hex with 0x. Hn
    ''' pads with zeros and keeps the last n digits, so H4 of 255 is 0x00FF and H1 of 255 is 0xF.
    ''' Any other code falls back to Format, and an error shows the message and returns an empty
    ''' string.
    ''' </summary>
    Public Function FormatTextOutput(ByRef v As Object, ByRef szFmt As String) As String
        On Error GoTo falsch
        Dim szTemp As String = ""
        Select Case Trim(szFmt)
            Case "S"
                FormatTextOutput = (Trim(CType(v, String)))
            Case "V"
                FormatTextOutput = (Trim(CType(v, String)))
            Case "W"
                FormatTextOutput = (Trim(CType(v, String)))
            Case "F"
                FormatTextOutput = (CType(v, String))
            Case "H"
                FormatTextOutput = ("0x" & Hex(CType(v, Decimal)))
            Case "H1"
                FormatTextOutput = ("0x" & Right("0" & Hex(CType(v, Decimal)), 1))
            Case "H2"
                FormatTextOutput = ("0x" & Right("00" & Hex(CType(v, Decimal)), 2))
            Case "H3"
                FormatTextOutput = ("0x" & Right("000" & Hex(CType(v, Decimal)), 3))
            Case "H4"
                FormatTextOutput = ("0x" & Right("0000" & Hex(CType(v, Decimal)), 4))
            Case "H5"
                FormatTextOutput = ("0x" & Right("00000" & Hex(CType(v, Decimal)), 5))
            Case "H6"
                FormatTextOutput = ("0x" & Right("000000" & Hex(CType(v, Decimal)), 6))
            Case "H7"
                FormatTextOutput = ("0x" & Right("0000000" & Hex(CType(v, Decimal)), 7))
            Case "H8"
                ' Builds eight digits from the high and low 16-bit halves, four hex digits each;
                ' 65537 gives high 1 and low 1, so 0x00010001.
                FormatTextOutput = ("0x" & Right("00000000" & Hex(Int(CType(v, Decimal) / 65536)), 4) & Right("00000000" & Hex(CType(v, Decimal) - 65536 * Int(CType(v, Decimal) / 65536)), 4))
            Case Else
                FormatTextOutput = Format(v)
                Exit Function
        End Select
        Exit Function
falsch: MsgBox(ErrorToString())
        FormatTextOutput = (szTemp)

    End Function
    ''' <summary>
    ''' The first character of szFormat chooses the check. Each failed check shows an ErrorBox and
    ''' returns False, and a value that cannot be converted reaches the handler with a generic
    ''' message. vValue is ByRef and is trimmed for S and N; in the integer branch it is rewritten
    ''' as decimal text.
    ''' </summary>
    Public Function IsInputFormatOK(ByRef vValue As Object, Optional ByRef szFormat As String = "", Optional ByRef szFieldcaption As String = "", Optional ByRef vMinValue As Object = Nothing, Optional ByRef vMaxValue As Object = Nothing) As Boolean
        On Error GoTo falsch
        IsInputFormatOK = False
        Select Case Mid(szFormat, 1, 1)
            Case "F"
                Dim dAusspr As Object = CType(vValue, Double), s1 As Object, s2 As Object
                If IsNothing(vMinValue) = False Then
                    s2 = CType(vMinValue, Double)
                    If dAusspr < s2 Then
                        ErrorBox("The value of " & szFieldcaption & " must be greater than or equal to " & Format(s2))
                        Exit Function
                    End If
                End If
                If IsNothing(vMaxValue) = False Then
                    s1 = CType(vMaxValue, Double)
                    If dAusspr > s1 Then
                        ErrorBox("The value of " & szFieldcaption & " must be less than or equal to " & Format(s1))
                        Exit Function
                    End If
                End If
            Case "S"
                ' Format is S09 for max 09 Characters
                Dim iStelle As Short
                vValue = Trim(vValue)
                ' Val reads the digits after the letter, so S09 gives a limit of 9; with no digits
                ' the limit is 0.
                iStelle = Val(Mid(szFormat, 2))
                If Len(vValue) > iStelle Then
                    ErrorBox("The value of " & szFieldcaption & " may not be longer than " & Format(iStelle) & " characters")
                    Exit Function
                End If
                If InStr(CType(vValue, String), "'") > 0 Then ' check if vparameterdefaultvalue contains invalid Character
                    ErrorBox("The value of " & szFieldcaption & " may not contain the character "" ' """)
                    Exit Function
                End If
                If InStr(CType(vValue, String), Chr(34)) > 0 Then   ' check if vparameterdefaultvalue contains invalid Character
                    ErrorBox("The value of " & szFieldcaption & " may not contain the character "" ")
                    Exit Function
                End If

            Case "N"
                ' Format is N10 for max 10 Characters
                Dim iStelle As Short
                vValue = Trim(vValue)
                iStelle = Val(Mid(szFormat, 2))
                If Len(vValue) > iStelle Then
                    ErrorBox("The value of " & szFieldcaption & " may not be longer than " & Format(iStelle) & " characters")
                    Exit Function
                End If
                If Len(vValue) < 3 Then
                    ErrorBox("The value of " & szFieldcaption & " may be longer than 2 characters")
                    Exit Function
                End If
                If InStr(CType(vValue, String), "'") > 0 Then ' check if vparameterdefaultvalue contains invalid Character
                    ErrorBox("The value of " & szFieldcaption & " may not contain the character "" ' """)
                    Exit Function
                End If
                If InStr(CType(vValue, String), Chr(34)) > 0 Then   ' check if vparameterdefaultvalue contains invalid Character
                    ErrorBox("The value of " & szFieldcaption & " may not contain the character "" ")
                    Exit Function
                End If
            Case Else
                ' Integer branch: a dot or a comma anywhere is rejected before any parsing.
                If InStr(CType(vValue, String), ".") > 0 Or InStr(CType(vValue, String), ",") > 0 Then
                    ErrorBox("The value of " & szFieldcaption & " must be integer")
                    Exit Function
                End If
                Dim Ausspr As Object, i As Short
                Dim s1, s2 As Object
                ' 0x may appear anywhere in the text; everything after it is parsed as hex.
                i = InStr(CType(vValue, String), "0x")
                If i > 0 Then
                    Ausspr = CDec("&H" & Mid(CType(vValue, String), i + 2))
                    ' A negative parse result is shifted up by 2^32 so the value reads as an
                    ' unsigned 32-bit number.
                    If Ausspr < 0 Then Ausspr = 4294967296D + Ausspr
                Else
                    If Not IsNumeric(vValue) Then
                        ErrorBox("The value of " & szFieldcaption & " must be numeric or hexadecimal with leading 0x")
                        Exit Function
                    End If
                    Ausspr = CDec(vValue)
                End If
                If IsNothing(vMinValue) = False Then
                    s2 = CDec(vMinValue)
                    If Ausspr < s2 Then
                        ' Bounds in the message are formatted with the same format code, so a hex
                        ' field shows its limits in hex.
                        ErrorBox("The value of " & szFieldcaption & " must be greater or equal " & FormatTextOutput(s2, szFormat))
                        Exit Function
                    End If
                End If
                If IsNothing(vMaxValue) = False Then
                    s1 = CDec(vMaxValue)
                    If Ausspr > s1 Then
                        ErrorBox("The value of " & szFieldcaption & " must be less or equal " & FormatTextOutput(s1, szFormat))
                        Exit Function
                    End If
                End If
                ' Writes the normalized value back, so an input of 0xFF leaves vValue as 255.
                vValue = Format(Ausspr)
        End Select
        IsInputFormatOK = True
        Exit Function
falsch: ErrorBox("The inserted value of " & szFieldcaption & " is not in the required format.", Err.Description)
        IsInputFormatOK = False

    End Function
#Region "FormatText"
    ''' <summary>
    ''' Wraps v at spaces into lines of at most MaxCharacters where possible. The first line starts
    ''' with the indent and FirstPrefix, later lines with the indent and NextPrefix, and each break
    ''' comes after the space, which stays at the end of the line. Wrapped output begins with a
    ''' NewLine, and when the indent and prefix leave no room only that NewLine is returned. Text
    ''' that fits is returned on its own without the leading NewLine.
    ''' </summary>
    Public Function FormatText(ByVal NumberOfSpaces As Integer, ByVal FirstPrefix As String, ByVal NextPrefix As String, ByVal v As String, ByVal MaxCharacters As Integer) As String
        On Error GoTo msgerr
        Dim sPartial As String, sReturnText As String, szTemp As String, iPos As Integer, iPosLast As Integer
        sReturnText = "" & Environment.NewLine
        If (NumberOfSpaces + Len(FirstPrefix)) >= MaxCharacters Then Return sReturnText
        sPartial = Space(NumberOfSpaces) & FirstPrefix & v
        If Len(sPartial) > MaxCharacters Then
            If (NumberOfSpaces + Len(NextPrefix)) >= MaxCharacters Then Return sReturnText
            Do
                ' The search starts after the indent and prefix, so spaces inside the prefix are
                ' never used as break points.
                iPos = InStr(NumberOfSpaces + Len(NextPrefix) + 1, sPartial, " ", CompareMethod.Binary)
                If iPos = 0 Then
                    sReturnText = sReturnText & sPartial
                    Exit Do
                Else
                    ' When no space lies within the limit, the line breaks at the first space
                    ' beyond it. When no space remains at all, the rest is appended whole even if
                    ' it is too long.
                    If iPos > MaxCharacters Then
                        iPosLast = iPos
                    Else
                        While ((iPos > 0) And (iPos <= MaxCharacters))
                            iPosLast = iPos
                            iPos = InStr(iPos + 1, sPartial, " ", CompareMethod.Binary)
                        End While
                        If iPosLast <= NumberOfSpaces + Len(NextPrefix) Then
                            iPosLast = iPos
                        End If
                    End If
                End If
                szTemp = Left(sPartial, iPosLast)
                sReturnText = sReturnText & szTemp & vbCrLf
                ' Example with indent 2, prefixes "- " and two spaces, text aaa bbb ccc and limit
                ' 10: the lines are "  - aaa ", "    bbb " and "    ccc".
                sPartial = Space(NumberOfSpaces) & NextPrefix & Right(sPartial, Len(sPartial) - iPosLast)
                If Len(sPartial) <= MaxCharacters Then
                    sReturnText = sReturnText & sPartial
                End If
            Loop Until Len(sPartial) <= MaxCharacters
        Else
            sReturnText = sPartial
        End If
        Return sReturnText
msgerr: Return ""
    End Function
#End Region
#Region "Modulo Function"
    ''' <summary>
    ''' Uses Int, which rounds toward minus infinity, so the result takes the sign of y. Modulo(-7,
    ''' 3) gives Int(-2.33) = -3 and -7 + 9 = 2. When y is 0 the division fails, ModSource stays 0
    ''' and X is returned.
    ''' </summary>
    Public Function Modulo(ByRef X As Decimal, ByRef y As Decimal) As Decimal
        On Error Resume Next
        Dim ModSource As Decimal, ModMain As Decimal
        ModSource = Int(X / y)
        ModMain = X - (ModSource * y)
        Modulo = ModMain

    End Function
#End Region
#Region "SplitForHash"
    ''' <summary>
    ''' Turns every ## into #, drops the first character, then splits on #, so #a#b gives a and b.
    ''' An empty sData makes Right raise, and no handler is set here.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function SplitForHash(sData As String) As String()
        Dim firstIndex As Long
        Dim sKey As String
        Dim sTemp() As String
        Dim i As Long
        sKey = "#"
        ReDim sTemp(2)
        i = 0      ' Element count
        firstIndex = 1       ' first pos
        Dim s_data As String
        ' ersetzen ## durch #, da diese nicht unterschieden werden koennen
        s_data = Replace(sData, "##", "#")
        s_data = Right(s_data, Len(s_data) - 1)
        Do While firstIndex > 0
            firstIndex = InStr(1, s_data, sKey, CompareMethod.Binary)
            If firstIndex > 0 Then
                sTemp(i) = Mid(s_data, 1, firstIndex - 1)
                s_data = Mid(s_data, firstIndex + 1)
                i = i + 1
            Else
                sTemp(i) = s_data
            End If
            ' The buffer grows by several slots at a time and is trimmed to the real count
            ' afterwards.
            If i > UBound(sTemp) Then ReDim Preserve sTemp(i + 5)
        Loop
        ReDim Preserve sTemp(i)
        SplitForHash = sTemp
    End Function
#End Region
#Region "Split"
    <System.Runtime.CompilerServices.Extension()>
    Public Function Split_Fn(ByVal sData As String, ByRef sKey As String) As String()
        Dim firstIndex As Integer
        Dim sTemp(2) As String
        Dim i
        i = 0 ' element count
        firstIndex = 1 'first pos
        Do While firstIndex > 0
            firstIndex = InStr(1, sData, sKey)
            If firstIndex > 0 Then
                sTemp(i) = Mid(sData, 1, firstIndex - 1)
                sData = Mid(sData, firstIndex + 1)
                i = i + 1
            Else
                sTemp(i) = sData
            End If
            If i > UBound(sTemp) Then ReDim Preserve sTemp(i + 5)
        Loop
        ReDim Preserve sTemp(i)
        ReDim Preserve Split_Fn(sTemp.Length)
        Array.Copy(sTemp, Split_Fn, sTemp.Length)
    End Function
#End Region
#Region "Split Array"
    ''' <summary>
    ''' Collects each run of characters that IsNumeric accepts one at a time into an Integer array,
    ''' so 12, 7;300 gives 12, 7 and 300; text with no digits returns Nothing.
    ''' </summary>
    Public Function SplitArray(ByVal sText As String, ByVal delimiter As String)
        Dim SearchFor As String
        Dim sNumberString As String
        Dim i As Integer
        Dim Count As Integer
        Dim iPosition As Integer
        sNumberString = System.String.Empty
        Dim aNumbers() As Integer = Nothing
        Count = 0
        For i = 1 To Len(sText)
            SearchFor = Mid(sText, i, 1)
            If IsNumeric(SearchFor) Then
                sNumberString = sNumberString & SearchFor
            ElseIf sNumberString <> "" Then
                ReDim Preserve aNumbers(Count)
                aNumbers(Count) = CInt(sNumberString)
                Count = Count + 1
                iPosition = Count
                sNumberString = ""
            End If
        Next
        If IsNumeric(sNumberString) Then
            ReDim Preserve aNumbers(Count)
            aNumbers(Count) = CInt(sNumberString)
            iPosition = Count + 1
        End If
        SplitArray = aNumbers
    End Function
#End Region
#Region "Divide Function"
    ''' <summary>
    ''' Floor division through Int, so Div(-7, 2) is -4; a zero divisor makes the statement fail and
    ''' the result stays 0.
    ''' </summary>
    Public Function Div(ByRef X As Decimal, ByRef y As Decimal) As Decimal
        On Error Resume Next
        Div = Int(X / y)

    End Function
#End Region
    ''' <summary>
    ''' Processes pending window messages so forms can repaint and respond during long-running
    ''' loops.
    ''' </summary>
    Public Function DoEvent()
        On Error Resume Next
        System.Windows.Forms.Application.DoEvents()

    End Function
End Module

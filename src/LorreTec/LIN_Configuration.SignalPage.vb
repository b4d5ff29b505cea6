' Applies one edit made on the Signal page to the configuration store v, then refills every
' control on the page from v. Entries in v use string keys made from the prefix "LIN_Sig", a
' 1-based signal number and a field name such as _Name, _Size, _Offset, _Type, _ByteVal, _Pub or
' _SubN. If the edited signal is already placed in a frame (ChkifSigExistinFrm), size and offset
' edits first ask for confirmation through Ask, and accepted changes are passed to the frame
' helpers. The flag bBlockEvents stays True from the start of the call until the refill has
' finished.
Imports System.Runtime.InteropServices

Namespace LorreTec
Partial Public Class LIN_Configuration
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This function is used to show a page according to the menu clicked
    ''' </summary>
    Public Sub OnShowPageSignal(ByVal Controlname As String, ByVal PageName As String, ByVal vin As Object)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''Called by Main Form to update this form when data is changed by Code Generation form''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        bBlockEvents = True
        ' Sentinel for the publisher's node index; the refill below sets it only when a node name
        ' matches the signal's _Pub value.
        Dim i As Integer = -1
        ' Sixteen checkbox slots, one per node index 0 to 15, so node n's subscription box can be
        ' reached as CheckArr(n) in the loops below.
        Dim CheckArr(0 To 15) As CheckBox

        ' In VB the literal """" holds a single double-quote character, so expression becomes the
        ' text "{" and "}" used in the user messages about array syntax.
        Dim expStart As Object = """"
        Dim expAsc As Object = "{"
        Dim expDsc As Object = "}"
        Dim expression As Object = expStart & expAsc & expStart & " and " & expStart & expDsc & expStart
        ' Becomes True only when an array entry is above 255; InitValues is taken from the parsed
        ' entries only while this stays False.
        Dim valErr As Boolean
        ' Receives whatever SplitArray returns for the text between the braces; the code below
        ' walks it with LBound and UBound and compares each entry with 255.
        Dim ParsedValues As Object
        ' Stays Nothing until a byte-array initial value has been fully accepted, which decides
        ' whether _ByteVal is rewritten further down.
        Dim InitValues As Integer()

        ' Holds a signal's offset from before a change, so ChkIfNewOffsetSizeOk can be given both
        ' the new and the old offset. The size and scalar-type handlers pass 100 in that position
        ' instead.
        Dim tmpOff As Integer
        ' Message is the confirmation text that Ask shows before the size or offset of a signal
        ' already used in a frame is changed.
        Dim SignalIndex As Integer, Message As Object = SIGNAL_CHANGEINOFFSETSIZE
        ' The store is fetched again from the owning form on every call. Owner must be a
        ' frmLinAppTool, or the CType conversion throws before any work is done.
        v = CType(Owner, frmLinAppTool).pControl.r.v
        Dim temp As String, tempval As String, TmpStr, ValueStr, SignalListType As String, Sub_Index As Integer
        ' ByteArr holds the old size in bits, not a byte count. ByteNo is reused both as a byte
        ' count and as a comma counter, and OldByteCnt is the old size divided by 8.
        Dim ByteArr As Integer, Index, ByteNo, OldByteCnt As Integer
        bBlockEvents = True

        ' With no store nothing is edited or refilled; only the flag reset at the end runs.
        If Not v Is Nothing Then
            ' Prefix for every per-signal key; for example signal 3's size lives under
            ' "LIN_Sig3_Size".
            SignalListType = "LIN_Sig"


            ' Slot n must hold chkn, because the refill indexes this array by node number and the
            ' Select below maps control "chkn" to key "_Subn".
            CheckArr(0) = chk0 : CheckArr(1) = chk1 : CheckArr(2) = chk2 : CheckArr(3) = chk3 : CheckArr(4) = chk4 : CheckArr(5) = chk5 : CheckArr(6) = chk6
            CheckArr(7) = chk7 : CheckArr(8) = chk8 : CheckArr(9) = chk9 : CheckArr(10) = chk10 : CheckArr(11) = chk11 : CheckArr(12) = chk12 : CheckArr(13) = chk13
            CheckArr(14) = chk14 : CheckArr(15) = chk15
            ' Only the "Signal" page is handled; any other page name skips straight to the flag
            ' reset.
            If PageName = "Signal" Then

                ' LIST_SIGNAL_INDEX is the 0-based list position, while the keys are 1-based, so
                ' position 0 maps to "LIN_Sig1_...".
                SignalIndex = Int32.Parse(v("LIST_SIGNAL_INDEX").ToString()) + 1
                ' The name before any edit. It is used to look up the signal's frames and, for a
                ' rename, as the old name passed to UpdateChangedSigName.
                tempval = v(SignalListType & SignalIndex & "_Name").ToString()

                ' Controlname selects which single field is edited. Every branch then falls
                ' through to the full page refill below.
                Select Case Controlname
                    Case "lstLssiglst"
                        ' Selecting another signal only moves the stored position. Because
                        ' SignalIndex is also updated here, the refill below shows the newly
                        ' chosen signal.
                        SignalIndex = (lstLssiglst.SelectedIndex + 1)
                        v("LIST_SIGNAL_INDEX") = SignalIndex - 1

                    Case "cboLssigsize"
                        ' Protocol 2.0 size edit. The 2.1 block further down repeats this logic
                        ' but allows scalar signals a larger bit span. Both version tests are
                        ' checked one after the other rather than as alternatives.
                        If v("LIN_Protocol_Version") = "2.0" Then
                            ' Nothing happens when the chosen size equals the stored one.
                            If v(SignalListType & SignalIndex & "_Size") <> CInt(vin) Then
                                ' Signal is already in a frame, so the change needs confirmation
                                ' and a frame update. The Else branch below applies the same
                                ' checks silently.
                                If ChkifSigExistinFrm(tempval) Then
                                    ' If the user declines, no field is changed and
                                    ' ChkIfNewOffsetSizeOk is not called.
                                    If Ask(Message) Then
                                        If v("LIN_SignalList_EXIST") Then
                                            ' A non-zero _Type means byte array (the byte-array
                                            ' option stores 1), and zero means scalar.
                                            If v(SignalListType & SignalIndex & "_Type") Then
                                                ' A byte array must end inside the 64-bit frame. For
                                                ' example, offset 16 with size 48 reaches exactly 64
                                                ' and passes, while offset 24 with size 48 gives 72
                                                ' and is refused without storing.
                                                If v(SignalListType & SignalIndex & "_Offset") + CInt(vin) <= 64 Then
                                                    ' The old size is kept so the stored value text can
                                                    ' be grown or cut to the new byte count.
                                                    ByteArr = v(SignalListType & SignalIndex & "_Size")
                                                    v(SignalListType & SignalIndex & "_Size") = vin
                                                    ' New byte count. Byte-array sizes come from the
                                                    ' 8-to-64 list, so the division is exact.
                                                    ByteNo = CInt(v(SignalListType & SignalIndex & "_Size") \ 8)
                                                    If ByteArr < v(SignalListType & SignalIndex & "_Size") Then
                                                        ' Growing a byte array appends one "0" per added
                                                        ' byte, from the old byte count up to the new one.
                                                        ' For example, going from size 16 to 32 gives
                                                        ' OldByteCnt 2 and ByteNo 4, so "12,34" becomes
                                                        ' "12,34,0,0".
                                                        OldByteCnt = ByteArr \ 8
                                                        ' temp collects one "0," per added byte; the
                                                        ' trailing comma is dropped before it is appended.
                                                        temp = ""
                                                        For index = OldByteCnt To ByteNo - 1
                                                            temp &= "0,"
                                                        Next index
                                                        ' Drops the trailing comma, so two added bytes give
                                                        ' "0,0".
                                                        temp = Strings.Left(temp, Len(temp) - 1)
                                                        temp = Trim(temp) '<< Trim spaces if found any in the string
                                                        ' The padding is joined to the existing byte list
                                                        ' with its own separating comma.
                                                        v(SignalListType & SignalIndex & "_ByteVal") = v(SignalListType & SignalIndex & "_ByteVal") & "," & temp
                                                    ElseIf ByteArr > v(SignalListType & SignalIndex & "_Size") Then
                                                        ' Shrinking keeps only the bytes that fit. The loop
                                                        ' counts commas, and at the comma whose count equals
                                                        ' the new byte count it keeps the text before it.
                                                        temp = ""
                                                        ByteNo = 0
                                                        ' For example, going from 32 to 16 bits with
                                                        ' "1,2,3,4": the second comma sits at position 4, so
                                                        ' temp becomes the first 3 characters, "1,2".
                                                        For index = 1 To Len(v(SignalListType & SignalIndex & "_ByteVal"))
                                                            If Mid$(v(SignalListType & SignalIndex & "_ByteVal"), index, 1) = "," Then
                                                                ByteNo += 1
                                                                If ByteNo = ((v(SignalListType & SignalIndex & "_Size")) \ 8) Then temp = Strings.Left(v(SignalListType & SignalIndex & "_ByteVal"), index - 1)
                                                            End If
                                                        Next index
                                                        temp = Trim(temp) ' << Trim spaces if found any in the string
                                                        v(SignalListType & SignalIndex & "_ByteVal") = temp
                                                    End If
                                                Else
                                                    ' The size stays unchanged because the store is
                                                    ' written only on the accepted path.
                                                    USERMESSAGE("The Signal Size and Offset selected will exceed Frame boundary.")
                                                End If

                                            Else
                                                ' A scalar must fit within two bytes counted from
                                                ' its start bit's byte. For example, offset 13 gives
                                                ' 13 Mod 8 = 5; size 11 reaches 16 and is accepted,
                                                ' while size 12 reaches 17 and is refused.
                                                If ((v(SignalListType & SignalIndex & "_Offset") Mod 8) + CInt(vin)) <= 16 Then
                                                    ' Second limit: the signal must also end within the
                                                    ' 64-bit frame.
                                                    If v(SignalListType & SignalIndex & "_Offset") <= 64 - CInt(vin) Then
                                                        v(SignalListType & SignalIndex & "_Size") = vin
                                                        ' A stored value too large for the new width is
                                                        ' reset to 0. For example, value 300 with new size 8
                                                        ' exceeds 2^8 - 1 = 255, so 0 is stored.
                                                        If CLng(v(SignalListType & SignalIndex & "_ByteVal")) > (2 ^ v(SignalListType & SignalIndex & "_Size")) - 1 Then
                                                            v(SignalListType & SignalIndex & "_ByteVal") = 0
                                                        End If
                                                    Else
                                                        USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                                    End If

                                                Else
                                                    USERMESSAGE("The Signal Size and Offset selected will exceed 2 byte boundary.")
                                                End If
                                            End If
                                        End If
                                        ' Runs after every confirmed size edit. It passes the
                                        ' values now stored, which are still the old ones when a
                                        ' check above refused the change.
                                        ChkIfNewOffsetSizeOk(tempval, SignalIndex, v(SignalListType & SignalIndex & "_Offset"), v(SignalListType & SignalIndex & "_Size"), 100)
                                    End If
                                Else
                                    ' The signal is in no frame, so the same checks and updates
                                    ' run without asking and without calling the frame helpers.
                                    If v("LIN_SignalList_EXIST") Then
                                        If v(SignalListType & SignalIndex & "_Type") Then
                                            If v(SignalListType & SignalIndex & "_Offset") + CInt(vin) <= 64 Then
                                                ByteArr = v(SignalListType & SignalIndex & "_Size")
                                                v(SignalListType & SignalIndex & "_Size") = vin
                                                ByteNo = CInt(v(SignalListType & SignalIndex & "_Size") \ 8)
                                                If ByteArr < v(SignalListType & SignalIndex & "_Size") Then
                                                    OldByteCnt = ByteArr \ 8
                                                    temp = ""
                                                    For index = OldByteCnt To ByteNo - 1
                                                        temp &= "0,"
                                                    Next index
                                                    temp = Strings.Left(temp, Len(temp) - 1)
                                                    temp = Trim(temp) '<< Trim spaces if found any in the string
                                                    v(SignalListType & SignalIndex & "_ByteVal") = v(SignalListType & SignalIndex & "_ByteVal") & "," & temp
                                                ElseIf ByteArr > v(SignalListType & SignalIndex & "_Size") Then
                                                    temp = ""
                                                    ByteNo = 0
                                                    For index = 1 To Len(v(SignalListType & SignalIndex & "_ByteVal"))
                                                        If Mid$(v(SignalListType & SignalIndex & "_ByteVal"), index, 1) = "," Then
                                                            ByteNo += 1
                                                            If ByteNo = ((v(SignalListType & SignalIndex & "_Size")) \ 8) Then temp = Strings.Left(v(SignalListType & SignalIndex & "_ByteVal"), index - 1)
                                                        End If
                                                    Next index
                                                    temp = Trim(temp) ' << Trim spaces if found any in the string
                                                    v(SignalListType & SignalIndex & "_ByteVal") = temp
                                                End If
                                            Else
                                                USERMESSAGE("The Signal Size and Offset selected will exceed Frame boundary.")
                                            End If

                                        Else
                                            If ((v(SignalListType & SignalIndex & "_Offset") Mod 8) + CInt(vin)) <= 16 Then
                                                If v(SignalListType & SignalIndex & "_Offset") <= 64 - CInt(vin) Then
                                                    v(SignalListType & SignalIndex & "_Size") = vin
                                                    If CLng(v(SignalListType & SignalIndex & "_ByteVal")) > (2 ^ v(SignalListType & SignalIndex & "_Size")) - 1 Then
                                                        v(SignalListType & SignalIndex & "_ByteVal") = 0
                                                    End If
                                                Else
                                                    USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                                End If

                                            Else
                                                USERMESSAGE("The Signal Size and Offset selected will exceed 2 byte boundary.")
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If
                        ' Protocol 2.1 size edit. Values are read with Int32.Parse here, so a
                        ' stored or entered size that is not integer text throws.
                        If v("LIN_Protocol_Version").ToString() = "2.1" Then
                            If Int32.Parse(vin.ToString()) <> Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) Then
                                If ChkifSigExistinFrm(tempval) Then
                                    ' Declining leaves the signal and its frames untouched, as in
                                    ' the 2.0 block.
                                    If Ask(Message) Then
                                        If v("LIN_SignalList_EXIST") Then
                                            If v(SignalListType & SignalIndex & "_Type") Then
                                                ' Byte arrays face the same 64-bit end limit as
                                                ' under 2.0.
                                                If v(SignalListType & SignalIndex & "_Offset") + CInt(vin) <= 64 Then
                                                    ByteArr = v(SignalListType & SignalIndex & "_Size")
                                                    v(SignalListType & SignalIndex & "_Size") = vin
                                                    ByteNo = CInt(v(SignalListType & SignalIndex & "_Size") \ 8)
                                                    If ByteArr < v(SignalListType & SignalIndex & "_Size") Then
                                                        OldByteCnt = ByteArr \ 8
                                                        temp = ""
                                                        For index = OldByteCnt To ByteNo - 1
                                                            temp &= "0,"
                                                        Next index
                                                        temp = Strings.Left(temp, Len(temp) - 1)
                                                        temp = Trim(temp) '<< Trim spaces if found any in the string
                                                        v(SignalListType & SignalIndex & "_ByteVal") = v(SignalListType & SignalIndex & "_ByteVal") & "," & temp
                                                    ElseIf ByteArr > v(SignalListType & SignalIndex & "_Size") Then
                                                        temp = ""
                                                        ByteNo = 0
                                                        For index = 1 To Len(v(SignalListType & SignalIndex & "_ByteVal"))
                                                            If Mid$(v(SignalListType & SignalIndex & "_ByteVal"), index, 1) = "," Then
                                                                ByteNo += 1
                                                                If ByteNo = ((v(SignalListType & SignalIndex & "_Size")) \ 8) Then temp = Strings.Left(v(SignalListType & SignalIndex & "_ByteVal"), index - 1)
                                                            End If
                                                        Next index
                                                        temp = Trim(temp) ' << Trim spaces if found any in the string
                                                        v(SignalListType & SignalIndex & "_ByteVal") = temp
                                                    End If
                                                Else
                                                    USERMESSAGE("The Signal Size and Offset selected will exceed Frame boundary.")
                                                End If

                                            Else
                                                ' Under 2.1 the span test compares against 64
                                                ' instead of 16, so for scalar sizes the frame-end
                                                ' test on the next line is the limit that applies.
                                                If ((v(SignalListType & SignalIndex & "_Offset") Mod 8) + CInt(vin)) <= 64 Then
                                                    If v(SignalListType & SignalIndex & "_Offset") <= 64 - CInt(vin) Then
                                                        v(SignalListType & SignalIndex & "_Size") = vin
                                                        ' Same reset rule as under 2.0: a value above 2^size
                                                        ' - 1 becomes 0.
                                                        If CLng(v(SignalListType & SignalIndex & "_ByteVal")) > (2 ^ v(SignalListType & SignalIndex & "_Size")) - 1 Then
                                                            v(SignalListType & SignalIndex & "_ByteVal") = 0
                                                        End If
                                                    Else
                                                        USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                                    End If

                                                Else
                                                    USERMESSAGE("The Signal Size and Offset selected will exceed 2 byte boundary.")
                                                End If
                                            End If
                                        End If
                                        ' Confirmed 2.1 size edits are passed to the frame helper
                                        ' the same way as under 2.0.
                                        ChkIfNewOffsetSizeOk(tempval, SignalIndex, v(SignalListType & SignalIndex & "_Offset"), v(SignalListType & SignalIndex & "_Size"), 100)
                                    End If
                                Else
                                    ' Int32.Parse of the flag is used as a condition; any non-zero
                                    ' value counts as True.
                                    If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                                        If Int32.Parse(v(SignalListType & SignalIndex & "_Type").ToString()) Then
                                            ' Offset plus new size must not pass 64 bits, for
                                            ' example offset 8 with size 56 is the largest size
                                            ' allowed at offset 8.
                                            If Int32.Parse(v(SignalListType & SignalIndex & "_Offset").ToString()) + Int32.Parse(vin.ToString()) <= 64 Then
                                                ByteArr = Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString())
                                                v(SignalListType & SignalIndex & "_Size") = Int32.Parse(vin.ToString())
                                                ByteNo = Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) \ 8
                                                ' Growing from 8 to 24 bits appends two zeros, so
                                                ' "5" becomes "5,0,0".
                                                If ByteArr < Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) Then
                                                    OldByteCnt = ByteArr \ 8
                                                    temp = ""
                                                    For index = OldByteCnt To ByteNo - 1 'checking available bytes in byte value and appending zero(s)
                                                        temp += "0,"
                                                    Next
                                                    temp = temp.Substring(0, temp.Length - 1)
                                                    temp = temp.Trim() '<< Trim spaces if found any in the string
                                                    v(SignalListType & SignalIndex & "_ByteVal") = v(SignalListType & SignalIndex & "_ByteVal").ToString() & "," & temp
                                                ElseIf ByteArr > Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) Then
                                                    temp = ""
                                                    ByteNo = 0
                                                    ' Walks the byte list one character at a time, using
                                                    ' 0-based Substring with index - 1 to match the
                                                    ' 1-based loop counter.
                                                    For index = 1 To v(SignalListType & SignalIndex & "_ByteVal").ToString().Length
                                                        If v(SignalListType & SignalIndex & "_ByteVal").ToString().Substring(index - 1, 1) = "," Then
                                                            ByteNo += 1
                                                            If ByteNo = (Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) \ 8) Then
                                                                temp = v(SignalListType & SignalIndex & "_ByteVal").ToString().Substring(0, index - 1) 'checking and deleting the extra bytes
                                                            End If
                                                        End If
                                                    Next
                                                    temp = temp.Trim() '<< Trim spaces if found any in the string
                                                    v(SignalListType & SignalIndex & "_ByteVal") = temp
                                                End If
                                            Else
                                                USERMESSAGE("The Signal Size and Offset selected will exceed Frame boundary.")
                                            End If

                                        Else
                                            ' The same 64 limit as the confirmed 2.1 branch
                                            ' applies here.
                                            If ((Int32.Parse(v(SignalListType & SignalIndex & "_Offset").ToString()) Mod 8) + Int32.Parse(vin.ToString())) <= 64 Then
                                                If Int32.Parse(v(SignalListType & SignalIndex & "_Offset").ToString()) <= 64 - Int32.Parse(vin.ToString()) Then
                                                    v(SignalListType & SignalIndex & "_Size") = Int32.Parse(vin.ToString())
                                                    If Int64.Parse(v(SignalListType & SignalIndex & "_ByteVal").ToString()) > (2 ^ Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) - 1) Then 'checking byte val should not exceed the maximum size of offset and size
                                                        v(SignalListType & SignalIndex & "_ByteVal") = 0
                                                    End If
                                                Else
                                                    USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                                End If

                                            Else
                                                USERMESSAGE("The Signal Size and Offset selected will exceed 2 byte boundary.")
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ' Rename: the text is trimmed first, so a name of only spaces is refused as
                    ' empty.
                    Case "txtLssigname"
                        vin = vin.ToString().Trim()
                        If vin.ToString() <> "" Then 'if empty string encountered
                            ' A '#' anywhere in the name is refused and the stored name is kept.
                            If vin.ToString().IndexOf("#") <> -1 Then 'not allowed '#'
                                USERMESSAGE("Please avoid '#' in signal names.")
                            Else
                                ' A True result from CheckListNames is reported with
                                ' SAME_LIST_NAME and leaves the name unchanged.
                                If CheckListNames(lstLssiglst, vin.ToString()) = False Then
                                    ' The old name is re-read just before it is overwritten, so
                                    ' the comparison below sees the exact stored text.
                                    tempval = v(SignalListType & SignalIndex & "_Name").ToString()
                                    v(SignalListType & SignalIndex & "_Name") = vin.ToString()
                                    ' UpdateChangedSigName runs only when the text really changed,
                                    ' with the old name first and the new one second.
                                    If tempval <> v(SignalListType & SignalIndex & "_Name").ToString() Then UpdateChangedSigName(tempval, v(SignalListType & SignalIndex & "_Name").ToString())
                                Else
                                    USERMESSAGE(SAME_LIST_NAME)
                                End If
                            End If
                        Else
                            USERMESSAGE(NAME_WHITESPACE)
                        End If

                    ' Switching to scalar resets the signal to size 2 and value "0". For a signal
                    ' in a frame, ChkIfNewOffsetSizeOk gets the current offset, size 2 and 100,
                    ' and no confirmation is asked.
                    Case "optLssigS"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Type") = 0 'signal type
                            v(SignalListType & SignalIndex & "_Size") = 2 'added
                            v(SignalListType & SignalIndex & "_ByteVal") = "0" 'added
                            ChkIfNewOffsetSizeOk(tempval, SignalIndex, Int32.Parse(v(SignalListType & SignalIndex & "_Offset").ToString()), 2, 100)
                        Else
                            v(SignalListType & SignalIndex & "_Type") = 0 'signal type
                            v(SignalListType & SignalIndex & "_Size") = 2 'added
                            v(SignalListType & SignalIndex & "_ByteVal") = "0" 'added
                        End If
                    ' Switching to byte array resets to one byte (size 8), value "0" and offset 0.
                    ' Offset 0 is a multiple of 8, which the offset check requires for byte
                    ' arrays.
                    Case "optLssigBA"
                        If ChkifSigExistinFrm(tempval) Then
                            ' The offset is saved before it is forced to 0, so the frame helper
                            ' receives both the new offset 0 and the previous one.
                            tmpOff = Int32.Parse(v(SignalListType & SignalIndex & "_Offset").ToString())
                            v(SignalListType & SignalIndex & "_Type") = 1 'signal type
                            v(SignalListType & SignalIndex & "_Size") = 8 'added
                            v(SignalListType & SignalIndex & "_ByteVal") = "0" 'added
                            v(SignalListType & SignalIndex & "_Offset") = 0
                            ChkIfNewOffsetSizeOk(tempval, SignalIndex, 0, 8, tmpOff)
                        Else
                            v(SignalListType & SignalIndex & "_Type") = 1 'signal type
                            v(SignalListType & SignalIndex & "_Size") = 8 'added
                            v(SignalListType & SignalIndex & "_ByteVal") = "0" 'added
                            v(SignalListType & SignalIndex & "_Offset") = 0
                        End If
                    ' Initial value edit. Byte arrays take a braced list, and scalars take one
                    ' decimal number.
                    Case "txtLsint"
                        If v(SignalListType & SignalIndex & "_Type") = 1 Then

                            If Trim(vin) <> "" Then '#### added check for blank check in initial value when type of signal is BA added on 20090720
                                ' For a byte array a plain number is refused with the message
                                ' explaining the braced form.
                                If Not IsNumeric(vin) Then

                                    ' InStr returns the 1-based position or 0, so these tests only
                                    ' check that each brace appears somewhere in the text.
                                    If InStr(vin, "{") Then
                                        If InStr(vin, "}") Then

                                            ' Removes the last character, which is expected to be
                                            ' the closing brace.
                                            tmpStr = Strings.Left(vin, Len(vin) - 1)
                                            tmpStr = Strings.Right(tmpStr, Len(vin) - 1)

                                            ' The text is split on commas; each resulting entry is
                                            ' range-checked before anything is stored.
                                            ParsedValues = SplitArray(tmpStr, ",")
                                            ' Braces without any number, such as {}, give no entries.
                                            If ParsedValues Is Nothing Then ParsedValues = New Integer() {}

                                            For index = LBound(ParsedValues) To UBound(ParsedValues)

                                                ' Entries above 255 abort the whole method. The flag
                                                ' is cleared first because Exit Sub skips the reset
                                                ' at the end.
                                                If ParsedValues(index) > 255 Then
                                                    valErr = True
                                                    USERMESSAGE("Value should be less than 256")
                                                    bBlockEvents = False
                                                    Exit Sub
                                                End If
                                            Next

                                            ' InitValues is only set when every entry passed, so any
                                            ' rejected input leaves ByteVal unchanged.
                                            If valErr = False Then InitValues = ParsedValues '<========added as per change request SD050081 to take backup of initial value==========
                                        Else


                                            ' The closing brace is missing, so InitValues stays
                                            ' Nothing and _ByteVal is kept.
                                            USERMESSAGE(("Expression should end with " & expStart) & expDsc & expStart)
                                        End If


                                    Else
                                        USERMESSAGE("Expression should start with " & expStart & expAsc & expStart)

                                    End If

                                Else


                                    USERMESSAGE("The initial value should be an array of values, enclosed within " & vbCrLf & expression)
                                End If

                                ' Reached after any of the messages above as well, but only an
                                ' accepted list has set InitValues.
                                If Not InitValues Is Nothing Then
                                    ' One entry is taken per byte of the signal size. For example,
                                    ' size 16 stores the first two entries and ignores the rest;
                                    ' missing entries are stored as 0, so {5} stores "5,0".
                                    ByteNo = v(SignalListType & SignalIndex & "_Size") / 8
                                    ' ReDim Preserve keeps the leading entries and fills any new
                                    ' slots with 0, giving exactly one entry per byte.
                                    ReDim Preserve InitValues(ByteNo - 1)
                                    ' The string is built with a leading comma that is stripped
                                    ' when storing; for example {7,9} at size 16 builds ",7,9" and
                                    ' stores "7,9".
                                    ValueStr = ""
                                    For index = 0 To ByteNo - 1

                                        ValueStr = ValueStr & "," & InitValues(index)


                                    Next index
                                    v(SignalListType & SignalIndex & "_ByteVal") = Strings.Right(ValueStr, Len(ValueStr) - 1)
                                End If

                            Else
                                USERMESSAGE("Please enter valid signal value.")
                            End If
                        Else
                            ' Scalar values must first pass IsInputFormatOK with format "D"; a
                            ' refused input is reported there and nothing is stored.
                            If IsInputFormatOK(vin, "D", "Signal InitVal", Nothing, Nothing) Then
                                ' Upper bound is 2^size - 1; for example size 4 allows 0 through
                                ' 15, and 16 is refused with a message naming 15.
                                If CLng(vin) > (2 ^ v(SignalListType & SignalIndex & "_Size")) - 1 Then
                                    USERMESSAGE("The Signal value must be lower/equal to " & (2 ^ v(SignalListType & SignalIndex & "_Size")) - 1 & ".")
                                ElseIf CLng(vin) < 0 Then
                                    USERMESSAGE("The Signal value must be greater/equal to zero.")
                                Else
                                    ' The accepted text is stored as entered, not as the converted
                                    ' number.
                                    v(SignalListType & SignalIndex & "_ByteVal") = vin
                                End If
                            End If
                        End If


                    ' Offset edit. It is checked with format "H4", then against frame limits that
                    ' differ for byte arrays and scalars.
                    Case "txtLssigOff"
                        If v("LIN_Protocol_Version") = "2.0" Then
                            If v("LIN_SignalList_EXIST") Then
                                If IsInputFormatOK(vin, "H4", "Signal Offset", Nothing, Nothing) Then
                                    If v(SignalListType & SignalIndex & "_Type") Then
                                        ' A byte array must end inside the frame; for example,
                                        ' with size 16 the largest accepted offset is 48.
                                        If CInt(vin) > 64 - v(SignalListType & SignalIndex & "_Size") Then
                                            USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                        ElseIf CInt(vin) < 0 Then
                                            USERMESSAGE("The Signal Offset selected must be greater/equal to zero.")
                                        ElseIf CInt(vin) Mod 8 = 0 Then
                                            If ChkifSigExistinFrm(tempval) Then
                                                If Ask(Message) Then
                                                    ' The old offset is read before the store is
                                                    ' overwritten, so the frame helper receives both the
                                                    ' new and the old position.
                                                    tmpOff = CInt(v(SignalListType & SignalIndex & "_Offset"))
                                                    v(SignalListType & SignalIndex & "_Offset") = vin
                                                    ChkIfNewOffsetSizeOk(tempval, SignalIndex, CInt(vin), v(SignalListType & SignalIndex & "_Size"), tmpOff)
                                                End If
                                            Else
                                                ' A signal in no frame takes the new offset
                                                ' directly, without confirmation.
                                                v(SignalListType & SignalIndex & "_Offset") = vin
                                            End If
                                        Else
                                            USERMESSAGE("The offset should be a multiple of 8 for byte array signal." & vbCrLf & "Byte array signal values should not cross byte boundaries.")
                                        End If


                                    Else
                                        ' A scalar may span at most two bytes. For example, offset
                                        ' 10 with size 8 gives 2 + 8 = 10 and passes, while offset
                                        ' 14 with size 8 gives 6 + 8 = 14 and passes.
                                        If (vin Mod 8) + v(SignalListType & SignalIndex & "_Size") <= 16 Then
                                            If CInt(vin) > (64 - v(SignalListType & SignalIndex & "_Size")) Then
                                                USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                            ElseIf CInt(vin) < 0 Then
                                                USERMESSAGE("The Signal Offset selected must be greater/equal to zero.")
                                            Else
                                                ' Same confirm-then-update path as for byte arrays;
                                                ' declining keeps the old offset.
                                                If ChkifSigExistinFrm(tempval) Then
                                                    If Ask(Message) Then
                                                        tmpOff = CInt(v(SignalListType & SignalIndex & "_Offset"))
                                                        v(SignalListType & SignalIndex & "_Offset") = vin
                                                        ChkIfNewOffsetSizeOk(tempval, SignalIndex, CInt(vin), v(SignalListType & SignalIndex & "_Size"), tmpOff)
                                                    End If
                                                Else
                                                    v(SignalListType & SignalIndex & "_Offset") = vin
                                                End If
                                            End If
                                        Else

                                            USERMESSAGE("The Signal Size and Offset selected will exceed 2 byte boundary.")

                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' The 2.1 offset rules match 2.0 except for the scalar span test, which
                        ' uses 64.
                        If v("LIN_Protocol_Version") = "2.1" Then
                            If v("LIN_SignalList_EXIST") Then
                                If IsInputFormatOK(vin, "H4", "Signal Offset", Nothing, Nothing) Then
                                    If v(SignalListType & SignalIndex & "_Type") Then
                                        If CInt(vin) > 64 - v(SignalListType & SignalIndex & "_Size") Then
                                            USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                        ElseIf CInt(vin) < 0 Then
                                            USERMESSAGE("The Signal Offset selected must be greater/equal to zero.")
                                        ElseIf CInt(vin) Mod 8 = 0 Then
                                            If ChkifSigExistinFrm(tempval) Then
                                                If Ask(Message) Then
                                                    tmpOff = CInt(v(SignalListType & SignalIndex & "_Offset"))
                                                    v(SignalListType & SignalIndex & "_Offset") = vin
                                                    ChkIfNewOffsetSizeOk(tempval, SignalIndex, CInt(vin), v(SignalListType & SignalIndex & "_Size"), tmpOff)
                                                End If
                                            Else
                                                v(SignalListType & SignalIndex & "_Offset") = vin
                                            End If
                                        Else
                                            USERMESSAGE("The offset should be a multiple of 8 for byte array signal." & vbCrLf & "Byte array signal values should not cross byte boundaries.")
                                        End If


                                    Else
                                        ' With 64 as the limit, the frame-end test that follows
                                        ' decides whether a scalar offset is accepted.
                                        If (vin Mod 8) + v(SignalListType & SignalIndex & "_Size") <= 64 Then
                                            If CInt(vin) > (64 - v(SignalListType & SignalIndex & "_Size")) Then
                                                USERMESSAGE("The Signal Size and Offset selected exceeds Maximum Frame size.")
                                            ElseIf CInt(vin) < 0 Then
                                                USERMESSAGE("The Signal Offset selected must be greater/equal to zero.")
                                            Else
                                                If ChkifSigExistinFrm(tempval) Then
                                                    If Ask(Message) Then
                                                        tmpOff = CInt(v(SignalListType & SignalIndex & "_Offset"))
                                                        v(SignalListType & SignalIndex & "_Offset") = vin
                                                        ChkIfNewOffsetSizeOk(tempval, SignalIndex, CInt(vin), v(SignalListType & SignalIndex & "_Size"), tmpOff)
                                                    End If
                                                Else
                                                    v(SignalListType & SignalIndex & "_Offset") = vin
                                                End If
                                            End If
                                        Else

                                            USERMESSAGE("The Signal Size and Offset selected will exceed 2 byte boundary.")

                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' If this signal is the one IsThisCurrRespErrSig reports, its stored
                        ' offset is copied into "LIN_LIf0REFbl". The copy runs whether or not the
                        ' offset edit above was accepted, so the two values stay equal.
                        If IsThisCurrRespErrSig(v(SignalListType & SignalIndex & "_Name")) Then v("LIN_LIf0REFbl") = v(SignalListType & SignalIndex & "_Offset")

                    ' Publisher edit. It applies only when the chosen node differs from the stored
                    ' one.
                    Case "cboLspub"
                        If vin.ToString() <> v(SignalListType & SignalIndex & "_Pub").ToString() Then
                            If ChkifSigExistinFrm(tempval) Then
                                v(SignalListType & SignalIndex & "_Pub") = vin.ToString()
                                ' Nodes are matched by name against "LIN_Slave{n}_Name", n from 0.
                                ' The new publisher's own subscription flag is cleared, so a node
                                ' never both sends and receives the signal.
                                For index = 0 To Int32.Parse(v("Node_Cnt").ToString()) - 1
                                    If v(SignalListType & SignalIndex & "_Pub").ToString() = v("LIN_Slave" & index & "_Name").ToString() Then
                                        v(SignalListType & SignalIndex & "_Sub" & index) = 0
                                    End If
                                Next index
                                ' For a signal in a frame, the frame data is refreshed from the
                                ' signal's new values by its name.
                                CallUpdateFrmSigVars(tempval)
                            Else
                                v(SignalListType & SignalIndex & "_Pub") = vin.ToString()
                                For index = 0 To Int32.Parse(v("Node_Cnt").ToString()) - 1
                                    If v(SignalListType & SignalIndex & "_Pub").ToString() = v("LIN_Slave" & index & "_Name").ToString() Then
                                        v(SignalListType & SignalIndex & "_Sub" & index) = 0
                                    End If
                                Next index
                            End If
                        End If
                    ' Each chkN stores its state in _SubN; for a signal in a frame, the change for
                    ' node N is also passed to CallUpdateFrmSigSubscibers. The cases below repeat
                    ' this for nodes 1 to 15.
                    Case "chk0"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub0") = vin
                            CallUpdateFrmSigSubscibers(tempval, 0, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub0") = vin
                        End If
                    Case "chk1"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub1") = vin
                            CallUpdateFrmSigSubscibers(tempval, 1, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub1") = vin
                        End If
                    Case "chk2"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub2") = vin
                            CallUpdateFrmSigSubscibers(tempval, 2, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub2") = vin
                        End If
                    Case "chk3"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub3") = vin
                            CallUpdateFrmSigSubscibers(tempval, 3, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub3") = vin
                        End If
                    Case "chk4"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub4") = vin
                            CallUpdateFrmSigSubscibers(tempval, 4, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub4") = vin
                        End If
                    Case "chk5"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub5") = vin
                            CallUpdateFrmSigSubscibers(tempval, 5, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub5") = vin
                        End If
                    Case "chk6"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub6") = vin
                            CallUpdateFrmSigSubscibers(tempval, 6, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub6") = vin
                        End If
                    Case "chk7"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub7") = vin
                            CallUpdateFrmSigSubscibers(tempval, 7, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub7") = vin
                        End If
                    Case "chk8"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub8") = vin
                            CallUpdateFrmSigSubscibers(tempval, 8, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub8") = vin
                        End If
                    Case "chk9"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub9") = vin
                            CallUpdateFrmSigSubscibers(tempval, 9, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub9") = vin
                        End If
                    Case "chk10"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub10") = vin
                            CallUpdateFrmSigSubscibers(tempval, 10, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub10") = vin
                        End If
                    Case "chk11"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub11") = vin
                            CallUpdateFrmSigSubscibers(tempval, 11, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub11") = vin
                        End If
                    Case "chk12"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub12") = vin
                            CallUpdateFrmSigSubscibers(tempval, 12, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub12") = vin
                        End If
                    Case "chk13"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub13") = vin
                            CallUpdateFrmSigSubscibers(tempval, 13, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub13") = vin
                        End If
                    Case "chk14"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub14") = vin
                            CallUpdateFrmSigSubscibers(tempval, 14, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub14") = vin
                        End If
                    ' chk15 is the last slot, matching the 16 entries of CheckArr.
                    Case "chk15"
                        If ChkifSigExistinFrm(tempval) Then
                            v(SignalListType & SignalIndex & "_Sub15") = vin
                            CallUpdateFrmSigSubscibers(tempval, 15, CInt(vin))
                        Else
                            v(SignalListType & SignalIndex & "_Sub15") = vin
                        End If
                End Select


                ' Boxes for node slots beyond the node count are disabled. For example, with
                ' Node_Cnt 5, boxes chk5 through chk15 are disabled, and chk0 to chk4 are enabled
                ' again further down.
                For index = Int32.Parse(v("Node_Cnt").ToString()) To 15
                    CheckArr(index).Enabled = False
                Next index

                ' The list is rebuilt from the store. Signals with an empty name are skipped and
                ' take no list position.
                lstLssiglst.Items.Clear()
                If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                    For index = 1 To Int32.Parse(v("LIN_SigCnt").ToString())
                        If v(SignalListType & index & "_Name").ToString() <> "" Then
                            lstLssiglst.Items.Add(v(SignalListType & index & "_Name").ToString())
                        End If
                    Next index

                    ' Restores the stored position. Setting SelectedIndex can raise the list's
                    ' change event while the page is still being filled.
                    lstLssiglst.SelectedIndex = Int32.Parse(v("LIST_SIGNAL_INDEX").ToString())
                End If
                ' The list button is enabled only when a node list exists, ECU_USE_Init is
                ' non-zero and LIN_GEN_LDF equals 1.
                btnLsiglsta.Enabled = CBool(Int32.Parse(v("LIN_NodeList_EXIST").ToString())) And CBool(Int32.Parse(v("ECU_USE_Init").ToString())) And (Int32.Parse(v("LIN_GEN_LDF").ToString()) = 1)

                If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                    ' Scalar sizes are offered as 1 to 16, so the combo position is size - 1; for
                    ' example, size 2 selects position 1.
                    If Int32.Parse(v(SignalListType & SignalIndex & "_Type").ToString()) = 0 Then
                        cboLssigsize.Items.Clear()
                        For index = 1 To 16
                            cboLssigsize.Items.Add(index.ToString())
                        Next index
                        optLssigS.Checked = True
                        optLssigBA.Checked = False
                        cboLssigsize.SelectedIndex = Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) - 1
                    Else
                        ' Byte-array sizes are offered as 8, 16, up to 64 (eight entries), so the
                        ' position is size \ 8 - 1; for example, size 24 selects position 2.
                        cboLssigsize.Items.Clear()
                        index = 8
                        Do While index <= 64
                            cboLssigsize.Items.Add(index.ToString())
                            index += 8
                        Loop

                        optLssigS.Checked = False
                        optLssigBA.Checked = True
                        cboLssigsize.SelectedIndex = (Int32.Parse(v(SignalListType & SignalIndex & "_Size").ToString()) \ 8) - 1
                    End If

                End If
                If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                    txtLssigname.Text = v(SignalListType & SignalIndex & "_Name").ToString()
                Else
                    txtLssigname.Text = ""
                End If
                ' The option buttons are set again from _Type; with no signal list the scalar
                ' option is the one shown checked.
                If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                    If Int32.Parse(v(SignalListType & SignalIndex & "_Type").ToString()) = 0 Then
                        optLssigS.Checked = True
                        optLssigBA.Checked = False
                    End If
                Else
                    optLssigS.Checked = True
                End If

                If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                    If Int32.Parse(v(SignalListType & SignalIndex & "_Type").ToString()) = 1 Then
                        optLssigBA.Checked = True
                        optLssigS.Checked = False
                    End If
                Else
                    optLssigBA.Checked = False
                End If
                ' Byte arrays are shown wrapped in braces, for example "1,2" appears as "{1,2}",
                ' which is the form the initial value handler accepts.
                If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                    If Int32.Parse(v(SignalListType & SignalIndex & "_Type").ToString()) = 1 Then
                        temp = "{" & v(SignalListType & SignalIndex & "_ByteVal").ToString() & "}"
                    Else
                        temp = v(SignalListType & SignalIndex & "_ByteVal").ToString()
                    End If

                    txtLsint.Text = temp
                Else
                    txtLsint.Text = ""

                End If
                If Int32.Parse(v("LIN_SignalList_EXIST").ToString()) Then
                    txtLssigOff.Text = v(SignalListType & SignalIndex & "_Offset").ToString()
                Else
                    txtLssigOff.Text = ""
                End If
                ' The publisher combo lists node names in node order and starts on the first node.
                ' The match loop below moves the selection to the stored publisher if one is
                ' found.
                cboLspub.Items.Clear()
                For index = 0 To Int32.Parse(v("Node_Cnt").ToString()) - 1
                    cboLspub.Items.Add(v("LIN_Slave" & index & "_Name").ToString())
                    cboLspub.SelectedIndex = 0
                Next index
                For index = 0 To Int32.Parse(v("Node_Cnt").ToString()) - 1

                    If v(SignalListType & SignalIndex & "_Pub").ToString() = cboLspub.Items(index).ToString() Then
                        cboLspub.SelectedIndex = index
                        ' i records the publisher's node index for the subscriber checkboxes
                        ' below. It stays -1 if no node matches.
                        i = index
                    End If
                Next index
                ' Subscribers are split across two lists: nodes 0 to 7 go in the first and nodes 8
                ' onward in the second. For example, with 11 nodes the second list holds nodes 8,
                ' 9 and 10, and chk0 to chk10 are enabled.
                lstLssub.Items.Clear()
                ' A node count of 0 is False here, so both lists stay empty and no box is enabled.
                If Int32.Parse(v("Node_Cnt").ToString()) Then
                    If Int32.Parse(v("Node_Cnt").ToString()) > 8 Then
                        Sub_Index = 8
                    Else
                        Sub_Index = Int32.Parse(v("Node_Cnt").ToString())
                    End If

                    For index = 0 To Sub_Index - 1
                        lstLssub.Items.Add(v("LIN_Slave" & index & "_Name").ToString())
                        CheckArr(index).Enabled = True
                    Next index
                End If
                lstLssub1.Items.Clear()
                If Int32.Parse(v("Node_Cnt").ToString()) Then
                    If Int32.Parse(v("Node_Cnt").ToString()) > 8 Then
                        Sub_Index = 8
                        For index = Sub_Index To Int32.Parse(v("Node_Cnt").ToString()) - 1
                            lstLssub1.Items.Add(v("LIN_Slave" & index & "_Name").ToString())
                            CheckArr(index).Enabled = True
                        Next index
                    End If
                End If
                ' Subscription boxes are shown only when a signal list exists, ECU_USE_Init equals
                ' 1 and LIN_GEN_LDF equals 1.
                Dim SignalListLoadflag As Boolean = CBool(Int32.Parse(v("LIN_SignalList_EXIST").ToString())) And (Int32.Parse(v("ECU_USE_Init").ToString) = 1) And (Int32.Parse(v("LIN_GEN_LDF").ToString()) = 1)

                If SignalListLoadflag Then
                    For index = 0 To 15
                        ' Each box mirrors the stored _SubN flag. The publisher's own box is then
                        ' cleared and disabled, in line with the publisher handler clearing that
                        ' node's flag.
                        CheckArr(index).Checked = v(SignalListType & SignalIndex & "_Sub" & index)
                        If i = index Then
                            CheckArr(index).Checked = False
                            CheckArr(index).Enabled = False
                        End If
                    Next index
                Else
                    ' Otherwise all sixteen boxes are cleared and disabled, whatever the node
                    ' count.
                    For index = 0 To 15
                        CheckArr(index).Checked = False
                        CheckArr(index).Enabled = False
                    Next index
                End If
            End If
        End If


        ' bBlockEvents is set before any control is changed and cleared after the page has been
        ' fully refilled.
        bBlockEvents = False
    End Sub
End Class
End Namespace

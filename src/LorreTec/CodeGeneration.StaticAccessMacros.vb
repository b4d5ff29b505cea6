' Writes C preprocessor text into the StringBuilder passed in, which the caller owns and later
' uses. It runs only for the uncoded setting and when LIN_ERDWR or LIN_ECERT is set. When bF61M or
' bF62S is set, it first emits byte-offset defines and per-byte FIFO access macros for the
' MasterReqB and, with bF62S, SlaveRespB diagnostic bytes. It then makes two passes over every
' signal in cLDF. The first emits byte offset, bit offset and size defines. The second emits read
' and write macros that use those defines on Lin_FrmData and set a data-update flag bit.
Imports System.Text

Namespace LorreTec
    Partial Public Class CodeGeneration

        ''' <summary>
        ''' Only appends to strLDFH and never clears it, so text already in the builder stays in
        ''' front of this output. nodeIndex selects the node in cLDF.Nodes whose published or
        ''' subscribed frames decide which signals get defines and macros.
        ''' </summary>
        Private Shared Sub PrintStatic_Access_Macros(ByVal r As ProjectData, ByVal strLDFH As StringBuilder, ByVal nodeIndex As Integer)
            ' All output depends on r.v("LIN_SigProto") being exactly "0". Any other value,
            ' including an empty string, leaves strLDFH unchanged.
            If r.v("LIN_SigProto").Equals("0") Then   ''  only for uncoded
                ' The double negation reduces to "LIN_ERDWR OrElse LIN_ECERT". CBool throws
                ' InvalidCastException if either value is text that converts to neither a Boolean
                ' nor a number.
                If Not (Not CBool(r.v("LIN_ERDWR")) AndAlso Not CBool(r.v("LIN_ECERT"))) Then

                    ' "{0,75}" right-aligns each fragment to 75 characters. A shorter fragment
                    ' gets leading spaces, and these come before its leading line feed, so they
                    ' trail the previous output line rather than indenting the new one.
                    strLDFH.Append(String.Format("{0,75}", vbLf))
                    strLDFH.Append(String.Format("{0,75}", vbLf & "/* Mapping of dynamic functions */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf))

                    ' Token pasting routes l_u8_rd(LIN_SIGNAL_X) to l_u8_rd_LIN_SIGNAL_X(), a
                    ' wrapper that the code below defines for each diagnostic byte and each signal
                    ' it finds.
                    strLDFH.Append(String.Format("{0,75}", vbLf & "#define l_u8_rd(SIGNAL) l_u8_rd_##SIGNAL()"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & "#define l_u8_wr(SIGNAL, A) l_u8_wr_##SIGNAL(A)"))
                    strLDFH.Append(System.Environment.NewLine)

                    strLDFH.Append(String.Format("{0,75}", vbLf & "/* defines for signal access */"))
                    Dim iOff As Integer = 0
                    Dim i As Integer = 0
                    Dim j As Integer = 0
                    Dim k As Integer = 0
                    Dim sNAme As String = String.Empty
                    ' The diagnostic byte defines and FIFO macros are emitted only when one of
                    ' these two flags is set. Otherwise the output goes straight from the header
                    ' comment to the signal defines.
                    If bF61M OrElse bF62S Then

                        ' Both branches start the run with MasterReqB. SlaveRespB is reached only
                        ' through the switch at byte 7 below, which needs bF62S.
                        If bF61M Then
                            sNAme = "MasterReqB"
                        Else
                            sNAme = "MasterReqB"
                        End If

                        ' Each pass gives byte iOff (0 to 7) a byte offset equal to its index, bit
                        ' offset 0 and size 8, so each byte is a whole byte of an 8-byte frame.
                        For j = 1 To 8

                            iOff = j - 1

                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_BYTE_OFFSET_" & sNAme & iOff & "    " & iOff))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_BIT_OFFSET_" & sNAme & iOff & "     0"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SIGNAL_SIZE_" & sNAme & iOff & "    8"))
                            strLDFH.Append(System.Environment.NewLine)

                            ' Setting j to 0 works because Next adds one and re-tests the counter,
                            ' so the loop runs eight more times as SlaveRespB0 to SlaveRespB7. The
                            ' Equals check stops a third run, so bF62S gives 16 define groups and
                            ' bF61M alone gives 8.
                            If iOff = 7 AndAlso Not sNAme.Equals("SlaveRespB") AndAlso bF62S Then
                                sNAme = "SlaveRespB"
                                j = 0
                            End If

                        Next

                        ' The name is reset here because the first loop may have left it as
                        ' SlaveRespB. The macro loop then walks the same MasterReqB, then
                        ' SlaveRespB, sequence as the defines.
                        If bF61M Then
                            sNAme = "MasterReqB"
                        Else
                            sNAme = "MasterReqB"
                        End If

                        ' For each diagnostic byte this emits a wrapper pair for the generic
                        ' l_u8_rd/l_u8_wr mapping and the FIFO-backed read and write bodies. The
                        ' bodies refer to the LIN_*_OFFSET_ and LIN_SIGNAL_SIZE_ names emitted
                        ' above.
                        For j = 1 To 8

                            iOff = j - 1

                            strLDFH.Append(String.Format("{0,75}", vbLf & "/* " & vbTab & "static access macros for signalLIN_SIGNAL_" & sNAme & iOff & " */"))

                            ' The LIN_SIGNAL_ wrappers let l_u8_rd(LIN_SIGNAL_MasterReqB3) reach
                            ' l_u8_rd_MasterReqB3() through the token-pasting macros defined
                            ' earlier.
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define l_u8_rd_LIN_SIGNAL_" & sNAme & iOff & "() l_u8_rd_" & sNAme & iOff & "()"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define l_u8_wr_LIN_SIGNAL_" & sNAme & iOff & "(A) l_u8_wr_" & sNAme & iOff & "(A)"))

                            strLDFH.Append(System.Environment.NewLine)

                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define l_u8_rd_" & sNAme & iOff & "() \"))

                            ' Each read takes the byte from the receive FIFO entry at the read
                            ' index. Only the read of byte 7 then advances the index and wraps it
                            ' to 0 at _DGNSTC_RBUFF_SZ, so the eight bytes of a frame come from one
                            ' entry.
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "((Lin_DiagRxFifo[Lin_DiagRxFifoRdIdx][LIN_BYTE_OFFSET_" & sNAme & iOff & "] & \"))
                            ' With size 8 and bit offset 0, the mask evaluates to ((1U << 8) - 1)
                            ' << 0 = 0xFF, so the read returns the whole byte unshifted.
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "(((1U << LIN_SIGNAL_SIZE_" & sNAme & iOff & ")- 1) \"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "<< LIN_BIT_OFFSET_" & sNAme & iOff & ")) >> LIN_BIT_OFFSET_" & sNAme & iOff & "); \"))
                            ' The index advance is appended only to the byte-7 read macro. Reading
                            ' bytes 0 to 6 leaves the index where it is.
                            If iOff = 7 Then
                                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "Lin_DiagRxFifoRdIdx ++ ;  \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "if ( Lin_DiagRxFifoRdIdx >= _DGNSTC_RBUFF_SZ ) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "{ Lin_DiagRxFifoRdIdx = 0; }"))
                            End If

                            strLDFH.Append(System.Environment.NewLine)

                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define l_u8_wr_" & sNAme & iOff & "(A) \"))
                            ' Writes go to the transmit FIFO entry at the write index. Only the
                            ' write of byte 7 then advances the index and wraps it to 0 at
                            ' _DGNSTC_TBUFF_SZ, so the eight bytes of a request fill one entry.
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "do {Lin_DiagTxFifo[Lin_DiagTxFifoWrIdx][LIN_BYTE_OFFSET_" & sNAme & iOff & "] = \"))
                            ' Read-modify-write: the old byte is ANDed with the inverted field
                            ' mask to clear the field. The value masked to the field size and
                            ' shifted to the bit offset is then ORed in. With size 8 this replaces
                            ' the whole byte.
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "(Lin_DiagTxFifo[Lin_DiagTxFifoWrIdx][LIN_BYTE_OFFSET_" & sNAme & iOff & "] & \"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "((uint8) (~(((1U << LIN_SIGNAL_SIZE_" & sNAme & iOff & ") - 1) \"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "<< LIN_BIT_OFFSET_" & sNAme & iOff & "))))  | \"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "((((1U << LIN_SIGNAL_SIZE_" & sNAme & iOff & ") - 1) & (A)) \"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "<< LIN_BIT_OFFSET_" & sNAme & iOff & "); \"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "} while(0);\"))
                            If iOff = 7 Then
                                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "Lin_DiagTxFifoWrIdx ++;\"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "if ( Lin_DiagTxFifoWrIdx >= _DGNSTC_TBUFF_SZ ) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "{ Lin_DiagTxFifoWrIdx =  0; }"))
                            End If
                            strLDFH.Append(System.Environment.NewLine)
                            strLDFH.Append(System.Environment.NewLine)

                            ' Same switch as in the define loop, so the write and read macros for
                            ' SlaveRespB0 to SlaveRespB7 follow those of MasterReqB7 when bF62S is
                            ' set.
                            If iOff = 7 AndAlso Not sNAme.Equals("SlaveRespB") AndAlso bF62S Then
                                sNAme = "SlaveRespB"
                                j = 0
                            End If

                        Next
                    End If

                    Dim iCount As Integer = 0
                    Dim iSignalOffsetBytes As Integer = 0
                    Dim IsSignalFound As Boolean = False
                    Dim iFieldTrackingIndex As Integer = 0
                    Dim IsFrameFound As Boolean = False
                    Dim IsSubscriberMessage As Boolean = False
                    Dim iCntDyn As Integer = 0
                    Dim iFrameTrackingIndex As Integer = 0
                    ' First signal pass: this places each signal in one flat byte layout. The
                    ' frames that the node publishes or subscribes to are laid end to end, so a
                    ' signal's byte offset is the sum of the sizes of the earlier such frames plus
                    ' its bit position divided by 8.
                    For k = 0 To cLDF.iSIGcnt - 1

                        ' These flags are per signal. They are cleared here so that a signal found
                        ' in an earlier iteration does not stop the frame search or the size sum
                        ' for this one.
                        iSignalOffsetBytes = 0
                        IsSignalFound = False
                        IsFrameFound = False

                        ' For protocol 2.0 the layout order is by frame identifier, 0 through 59
                        ' ascending. Frames whose FID falls outside that range are never visited
                        ' and never add to any offset.
                        If r.v("LIN_Protocol_Version").Equals("2.0") Then
                            For iFrameTrackingIndex = 0 To 59
                                For J_Frm As Integer = 0 To cLDF.iFRMcnt - 1
                                    IsSubscriberMessage = False
                                    ' In the 2.0 branch only frames of type "UNCD" count, both for
                                    ' publishing and for subscribing.
                                    If (cLDF.Frames(J_Frm).Type = "UNCD") And (cLDF.Frames(J_Frm).FID = iFrameTrackingIndex) Then
                                        Dim l As Integer = 0
                                        For l = 0 To cLDF.Frames(J_Frm).Scnt - 1
                                            ' Every subscriber entry is checked even after a
                                            ' match. The flag only records that the node appears
                                            ' at least once.
                                            If cLDF.Frames(J_Frm).Subs(l) = cLDF.Nodes(nodeIndex).Name Then
                                                'Current Node is one of the subscriber to the Frame 
                                                IsSubscriberMessage = True
                                            End If
                                        Next
                                        'Check Frame is published by current Node
                                        If cLDF.Frames(J_Frm).Pub = cLDF.Nodes(nodeIndex).Name Or IsSubscriberMessage = True Then
                                            ' The signal is searched only in this frame's signal
                                            ' list. SigOff(l) is its bit position counted from the
                                            ' start of this frame.
                                            If cLDF.Frames(J_Frm).FScnt <> 0 Then
                                                For l = 0 To cLDF.Frames(J_Frm).FScnt - 1

                                                    If cLDF.Frames(J_Frm).Signals(l) = cLDF.Signals(k).Name Then
                                                        iFieldTrackingIndex = cLDF.Frames(J_Frm).SigOff(l)
                                                        IsSignalFound = True
                                                        'Found signal - break this loop
                                                        IsFrameFound = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If

                                            ' A relevant frame that lacks the signal adds its full
                                            ' Size to the running offset. Once the signal is
                                            ' found, IsSignalFound stays True, so no later frame
                                            ' adds anything.
                                            If (IsSignalFound = False) Then
                                                iSignalOffsetBytes = iSignalOffsetBytes + cLDF.Frames(J_Frm).Size
                                            End If
                                        End If
                                    End If

                                    ' Only the frame loop for the current FID ends here. Because
                                    ' IsFrameFound stays True, each later FID stops after checking
                                    ' its first frame.
                                    If (IsFrameFound = True) Then
                                        'Found Frame - break this loop
                                        Exit For
                                    End If
                                Next
                            Next
                        Else
                            ' For other protocol versions, frames are taken in cLDF.Frames array
                            ' order and the FID plays no part in the layout.
                            For J_Frm As Integer = 0 To cLDF.iFRMcnt - 1
                                Dim frm_New As Frame = cLDF.Frames(J_Frm)
                                IsSubscriberMessage = False
                                Dim l As Integer = 0
                                ' Here subscription is checked only for "UNCD" frames, but the
                                ' publisher test below accepts a frame of any type.
                                If (frm_New.Type.Equals("UNCD")) Then
                                    For l = 0 To frm_New.Scnt - 1
                                        If frm_New.Subs(l).Equals(cLDF.Nodes(nodeIndex).Name) Then
                                            'Current Node is one of the subscriber to the Frame 
                                            IsSubscriberMessage = True
                                        End If
                                    Next
                                End If
                                'Check Frame is published by current Node
                                If frm_New.Pub.Equals(cLDF.Nodes(nodeIndex).Name) OrElse IsSubscriberMessage Then
                                    If (frm_New.FScnt > 0) Then

                                        For l = 0 To frm_New.FScnt - 1
                                            If frm_New.Signals(l).Equals(cLDF.Signals(k).Name) Then
                                                iFieldTrackingIndex = frm_New.SigOff(l)

                                                IsSignalFound = True
                                                'Found signal - break this loop
                                                IsFrameFound = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If (IsSignalFound = False) Then
                                        iSignalOffsetBytes = iSignalOffsetBytes + frm_New.Size
                                    End If
                                End If

                                If (IsFrameFound = True) Then
                                    'Found Frame - break this loop
                                    Exit For
                                End If
                            Next
                        End If

                        ' Signals that no relevant frame carries get no defines, and the macro
                        ' pass below skips them too. Example: the node publishes a 4-byte frame
                        ' first, then subscribes to the frame holding the signal at SigOff 11.
                        ' Then iSignalOffsetBytes = 4, byteOffset = 11 \ 8 = 1, bitOffset = 11 Mod
                        ' 8 = 3, and the final byte offset is 5.
                        If (IsSignalFound = True) Then
                            Dim sigName As String = cLDF.Signals(k).Name
                            Dim byteOffset As Integer = (iFieldTrackingIndex) \ (8)
                            Dim bitOffset As Integer = (iFieldTrackingIndex) Mod (8)
                            Dim finalByteOffset As Integer = byteOffset + iSignalOffsetBytes
                            strLDFH.Append(String.Format("{0,75}", vbLf & "#define LIN_BYTE_OFFSET_" & sigName & "   " & finalByteOffset))
                            strLDFH.Append(String.Format("{0,75}", vbLf & "#define LIN_BIT_OFFSET_" & sigName & "    " & bitOffset))
                            strLDFH.Append(String.Format("{0,75}", vbLf & "#define LIN_SIGNAL_SIZE_" & sigName & "   " & cLDF.Signals(k).Size))
                            strLDFH.Append(System.Environment.NewLine)

                            ' Resets the bit position so a value from this signal cannot carry
                            ' over into the next one.
                            iFieldTrackingIndex = 0
                            IsSignalFound = False
                            iCount = iCount + 1
                        End If
                    Next

                    Dim iFrameTrackIndx As Integer = 0
                    Dim iFramSends As Integer = 0
                    Dim iFramRcv As Integer = 0
                    Dim bFND_FRM As Boolean = False
                    Dim bFND_SIG_subs As Boolean = False
                    Dim pSUB As String = String.Empty

                    ' Second signal pass: this emits the access macros. It always walks frames in
                    ' array order with the same node test, whatever the protocol version, and
                    ' records the SigOff, the array index of the frame holding the signal, and how
                    ' many relevant frames were seen up to it.
                    For k = 0 To cLDF.iSIGcnt - 1
                        iFramSends = 0
                        iFramRcv = 0
                        bFND_SIG_subs = False
                        bFND_FRM = False
                        For iFrameTrackIndx = 0 To cLDF.iFRMcnt - 1
                            Dim objFrm As Frame = cLDF.Frames(iFrameTrackIndx)
                            IsSubscriberMessage = False
                            Dim l As Integer = 0
                            If (objFrm.Type.Equals("UNCD")) Then
                                For l = 0 To objFrm.Scnt - 1
                                    If objFrm.Subs(l).Equals(cLDF.Nodes(nodeIndex).Name) Then
                                        'Current Node is one of the subscriber to the Frame 
                                        IsSubscriberMessage = True
                                    End If
                                Next
                            End If
                            'Check Frame is published by current Node
                            If objFrm.Pub.Equals(cLDF.Nodes(nodeIndex).Name) OrElse IsSubscriberMessage Then
                                ' iFramSends counts every relevant frame up to and including the
                                ' one holding the signal. It therefore ends as that frame's
                                ' 1-based position among the node's frames.
                                iFramSends = iFramSends + 1
                                If (objFrm.FScnt > 0) Then
                                    For l = 0 To objFrm.FScnt - 1
                                        If objFrm.Signals(l).Equals(cLDF.Signals(k).Name) Then
                                            ' iFramRcv is the array index of the frame holding the
                                            ' signal. It is read only when the signal was found,
                                            ' so its reset value of 0 is never used to pick a
                                            ' frame.
                                            iFramRcv = iFrameTrackIndx
                                            iFieldTrackingIndex = objFrm.SigOff(l)

                                            bFND_SIG_subs = True
                                            bFND_FRM = True
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                            ' The first relevant frame that carries the signal wins. Later frames
                            ' carrying the same signal are not examined.
                            If bFND_FRM Then Exit For

                        Next

                        ' The macro shape depends on how many bytes the field touches. This is
                        ' measured as bit-in-byte plus size.
                        If bFND_SIG_subs Then
                            iCntDyn = iCntDyn + 1
                            pSUB = cLDF.Signals(k).Name

                            Dim iIdntation As Integer = 13
                            Dim iStartIdntation As Integer = 5
                            ' More than 16 bits from the byte start means the field reaches a
                            ' third byte. Example: SigOff 13 gives bit 5, and with Size 12, 5 + 12
                            ' = 17, so this branch emits uint16 macros over bytes offset, offset+1
                            ' and offset+2.
                            If ((iFieldTrackingIndex Mod 8) + cLDF.Signals(k).Size) > 16 Then
                                strLDFH.Append(vbLf & Extension.FormatText(0, "", "", "/* static access macros for signalLIN_SIGNAL_" & pSUB & " */", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_rd_LIN_SIGNAL_" & pSUB & "() \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "l_u16_rd_" & pSUB & "()", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_wr_LIN_SIGNAL_" & pSUB & "(A) \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "l_u16_wr_" & pSUB & "(A)", 100))
                                strLDFH.Append(System.Environment.NewLine)

                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_rd_" & pSUB & "()  \", 100))
                                ' The read joins three parts. It takes the top (8 - bit) bits of
                                ' the first byte, then the whole second byte shifted by (8 - bit),
                                ' then the low (size - (16 - bit)) bits of the third byte shifted
                                ' by (16 - bit). For bit 5 and size 12, that is 3 + 8 + 1 bits,
                                ' with shifts 3 and 11.
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint16)((Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) - 1) << \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "LIN_BIT_OFFSET_" & pSUB & "))  >> \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "LIN_BIT_OFFSET_" & pSUB & ") | \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((uint16)Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1]) << \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(8 - LIN_BIT_OFFSET_" & pSUB & "))  | \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((uint16)(Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 2] & \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((1U << (LIN_SIGNAL_SIZE_" & pSUB & "\", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", " - (16 - LIN_BIT_OFFSET_" & pSUB & "))) - 1))) \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", " << (16 - LIN_BIT_OFFSET_" & pSUB & ")))", 100))
                                strLDFH.Append(System.Environment.NewLine)

                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_wr_" & pSUB & "(A) \", 100))
                                ' The do block is left open after the last continuation line. The
                                ' update-flag statement and the closing "} while(0)" appended
                                ' after the branches finish it.
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "do {Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] = \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint8) (~(((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) - 1) \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "<< LIN_BIT_OFFSET_" & pSUB & "))))  | \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) - 1) \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "& (A)) << LIN_BIT_OFFSET_" & pSUB & "); \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1] = \", 100))
                                ' The middle byte lies wholly inside the field, so it is
                                ' overwritten with A shifted right by (8 - bit) without masking.
                                ' Only the first and third bytes keep their bits outside the
                                ' field.
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(uint8)(A >> (8 - LIN_BIT_OFFSET_" & pSUB & ")); \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 2] = \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 2] & \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint8) (~((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(16 - LIN_BIT_OFFSET_" & pSUB & "))) - 1))))  | \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - (16 \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "- LIN_BIT_OFFSET_" & pSUB & "))) - 1) & \", 100))
                                strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(A >> (16 - LIN_BIT_OFFSET_" & pSUB & "))); \", 100))

                            ElseIf ((iFieldTrackingIndex Mod 8) + cLDF.Signals(k).Size) > 8 Then
                                ' Signals wider than 8 bits need the uint16 macro names. A field
                                ' of 8 bits or fewer that crosses a byte boundary still uses the
                                ' u8 names over two bytes.
                                If cLDF.Signals(k).Size > 8 Then
                                    strLDFH.Append(vbLf & Extension.FormatText(0, "", "", "/* static access macros for signalLIN_SIGNAL_" & pSUB & " */", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_rd_LIN_SIGNAL_" & pSUB & "() \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "l_u16_rd_" & pSUB & "()", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_wr_LIN_SIGNAL_" & pSUB & "(A) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "l_u16_wr_" & pSUB & "(A)", 100))
                                    strLDFH.Append(System.Environment.NewLine)

                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_rd_" & pSUB & "()  \", 100))
                                    ' Example: bit 4 and Size 10 give the top 4 bits of the first
                                    ' byte, then (1U << (10 - 4)) - 1 = 0x3F of the second byte
                                    ' shifted left by 4, for 10 bits in all.
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint16)((Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) - 1) << \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "LIN_BIT_OFFSET_" & pSUB & "))  >> \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "LIN_BIT_OFFSET_" & pSUB & ") | \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(uint16)((Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(8 - LIN_BIT_OFFSET_" & pSUB & "))) - 1)) <<\", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", " (8 - LIN_BIT_OFFSET_" & pSUB & ")))", 100))
                                    strLDFH.Append(System.Environment.NewLine)

                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u16_wr_" & pSUB & "(A) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "do {Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] =\", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", " (Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint8) (~(((1U << (8 - LIN_BIT_OFFSET_" & pSUB & "))\", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", " - 1) << LIN_BIT_OFFSET_" & pSUB & "))))  | \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) - 1)\", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", " & (A)) << LIN_BIT_OFFSET_" & pSUB & "); \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1] = \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint8) (~((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(8 - LIN_BIT_OFFSET_" & pSUB & "))) - 1))))  | \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - (8 - \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "LIN_BIT_OFFSET_" & pSUB & "))) - 1) & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(A >> (8 - LIN_BIT_OFFSET_" & pSUB & "))); \", 100))
                                Else
                                    ' Example: bit 6 and Size 4 give 6 + 4 = 10, so 2 bits come
                                    ' from the top of the first byte and (1U << (4 - 2)) - 1 = 3
                                    ' masks the low 2 bits of the next byte, shifted left by 2.
                                    strLDFH.Append(vbLf & Extension.FormatText(0, "", "", "/* static access macros for signalLIN_SIGNAL_" & pSUB & " */", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u8_rd_LIN_SIGNAL_" & pSUB & "() \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "l_u8_rd_" & pSUB & "()", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u8_wr_LIN_SIGNAL_" & pSUB & "(A) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "l_u8_wr_" & pSUB & "(A)", 100))
                                    strLDFH.Append(System.Environment.NewLine)

                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u8_rd_" & pSUB & "()  \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) - 1) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "<< LIN_BIT_OFFSET_" & pSUB & "))  >> \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "LIN_BIT_OFFSET_" & pSUB & ") | \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(8 - LIN_BIT_OFFSET_" & pSUB & "))) - 1)) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "<< (8 - LIN_BIT_OFFSET_" & pSUB & ")))", 100))
                                    strLDFH.Append(System.Environment.NewLine)

                                    ' Both bytes are updated in place: each is cleared under its
                                    ' part of the field mask, then ORed with its slice of A. The
                                    ' low slice comes from A itself and the high slice from A
                                    ' shifted right by (8 - bit).
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation, "", "", "#define l_u8_wr_" & pSUB & "(A) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "do {Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] = \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint8) (~(((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "- 1) << LIN_BIT_OFFSET_" & pSUB & "))))  | \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((((1U << (8 - LIN_BIT_OFFSET_" & pSUB & ")) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "- 1) & (A)) << LIN_BIT_OFFSET_" & pSUB & "); \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1] = \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & " + 1] & \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "((uint8) (~((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(8 - LIN_BIT_OFFSET_" & pSUB & "))) - 1))))  | \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(((1U << (LIN_SIGNAL_SIZE_" & pSUB & " - \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "(8 - LIN_BIT_OFFSET_" & pSUB & "))) - 1) \", 100))
                                    strLDFH.Append(vbLf & Extension.FormatText(iStartIdntation + 3, "", "", "& (A >> (8 - LIN_BIT_OFFSET_" & pSUB & "))); \", 100))
                                End If

                            Else
                                ' The field fits in one byte, for example bit 2 and Size 5, since
                                ' 2 + 5 = 7. The read masks (1U << 5) - 1 = 0x1F shifted to bit 2
                                ' and shifts the result back down.
                                strLDFH.Append(String.Format("{0,75}", vbLf & "/* static access macros for signalLIN_SIGNAL_" & pSUB & " */"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "#define l_u8_rd_LIN_SIGNAL_" & pSUB & "() \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "l_u8_rd_" & pSUB & "()"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "#define l_u8_wr_LIN_SIGNAL_" & pSUB & "(A) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "l_u8_wr_" & pSUB & "(A)"))
                                strLDFH.Append(System.Environment.NewLine)
                                strLDFH.Append(String.Format("{0,75}", vbLf & "#define l_u8_rd_" & pSUB & "()  \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "((Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "(((1U << LIN_SIGNAL_SIZE_" & pSUB & ") - 1) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "<< LIN_BIT_OFFSET_" & pSUB & " )) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & ">> LIN_BIT_OFFSET_" & pSUB & ")"))
                                strLDFH.Append(System.Environment.NewLine)

                                ' This write macro is also left open, so every width branch shares
                                ' the flag-setting tail and the closing "} while(0)" appended
                                ' below.
                                strLDFH.Append(String.Format("{0,75}", vbLf & "#define l_u8_wr_" & pSUB & "(A) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "do {Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] = \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "(Lin_FrmData[LIN_BYTE_OFFSET_" & pSUB & "] & \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "((uint8) (~(((1U << LIN_SIGNAL_SIZE_" & pSUB & ") - 1) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "<< LIN_BIT_OFFSET_" & pSUB & "))))  | \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "((((1U << LIN_SIGNAL_SIZE_" & pSUB & ") - 1) & (A)) \"))
                                strLDFH.Append(String.Format("{0,75}", vbLf & "<< LIN_BIT_OFFSET_" & pSUB & ");\"))
                            End If

                            ' Each write also sets one bit in Lin_FrmDataUpdtFlag: byte index >>
                            ' 3, bit index & 7. For 2.1 the index is the frame's 0-based position
                            ' among the node's frames, so iFramSends = 10 gives index 9, byte 1,
                            ' bit 1.
                            If r.v("LIN_Protocol_Version").Equals("2.1") Then
                                strLDFH.Append(String.Format("{0,75}", vbLf & "Lin_FrmDataUpdtFlag[" & (iFramSends - 1) & " >> 3] |= ( 1 << (" & (iFramSends - 1) & " & 0x07)); \"))
                            ElseIf cLDF.Frames(iFramRcv).FID.ToString.Length > 0 Then
                                strLDFH.Append(String.Format("{0,75}", vbLf & "Lin_FrmDataUpdtFlag[" & cLDF.Frames(iFramRcv).FID & " >> 3] |= ( 1 << (" & cLDF.Frames(iFramRcv).FID & " & 0x07)); \"))
                            Else
                                ' This is reached only when the FID converts to an empty string.
                                ' It emits a fixed expression built from the literal 0 instead of
                                ' a frame index.
                                strLDFH.Append(String.Format("{0,75}", vbLf & "Lin_FrmDataUpdtFlag[" & "0" & " >> 3] |= ( 1 << (" & "0" & " + 0x07)); \"))
                            End If
                            ' Closes the do block opened by whichever width branch ran. This ends
                            ' the write macro without a trailing semicolon, so callers supply it.
                            strLDFH.Append(String.Format("{0,75}", vbLf & "} while(0)"))
                            strLDFH.Append(System.Environment.NewLine)

                        End If
                    Next

                End If
            End If

        End Sub

    End Class

End Namespace

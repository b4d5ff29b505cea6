' Helpers for LIN code generation: finding a frame's number by name, adding the two parity bits to
' a frame identifier, reordering frames and signals, and padding a frame's unused bits with
' all-ones fill entries. The signal tables cLDF.FrmSig and cLDF.tmp keep the parallel arrays
' SigOffset, SigSize and SigVal indexed from 1 up to SigCnt. fillbits and fillbytes append entries
' to FrmSig. ImplementRecessiveConcept reads gaps from tmp while appending, and expects offsets in
' ascending order as SortFrmSig leaves them. Destruct_FrmSigObj empties both tables so later fills
' start again at index 1.
Imports System.Math
Namespace LorreTec
Partial Public Class CodeGeneration

    ''' <summary>
    ''' Returns the 1-based number of the first frame whose LIN_FrameN_Name equals sFrameName
    ''' exactly, or 0 when none matches, because the function value starts at the Integer default.
    ''' </summary>
    Public Function GetFrame(ByVal r As ProjectData, ByVal sFrameName As String) As Integer
        'for each frame in LIN_Frame1_Name
        For i As Integer = 1 To r.v("Frame_Cnt")
            If r.v("LIN_Frame" & i & "_Name") = sFrameName Then
                GetFrame = i
                Exit For
            End If
        Next i

        ' for LIN 2.0, spec. requires Master Request & Slave response GET general frame error response if one of node could not read off response 
        ' on Bus Line within two slot
        If sFrameName = "MasterReq" Then
            ' These checks run after the loop, so "MasterReq" and "SlaveResp" always get 61 and 62
            ' even if a frame of that name was found.
            GetFrame = 61
        ElseIf sFrameName = "SlaveResp" Then
            GetFrame = 62
        End If
    End Function

    ''' <summary>
    ''' Builds a protected identifier from a 6-bit ID in "0x.." text: bit 6 is ID0 xor ID1 xor ID2
    ''' xor ID4, and bit 7 is set when ID1 xor ID3 xor ID4 xor ID5 is 0. Example: 0x3D has bits 0 to
    ''' 5 equal to 1,0,1,1,1,1, so bit 6 is 1 and bit 7 is 0, and the result is 0x7D.
    ''' </summary>
    Public Shared Function Update_Parity(ByVal Value_str As String) As String
        Dim Val_arr(8) As Integer
        Dim idValue As Integer
        Dim Loop_i As Integer
        ' Replacing "0x" with "&H" lets Val read the text as hexadecimal, so "0x3D" gives 61.
        idValue = Val(Replace(Value_str, "0x", "&H"))
        For Loop_i = 0 To 7
            If ((idValue) And (2 ^ Loop_i)) Then
                Val_arr(Loop_i) = 1
            Else
                Val_arr(Loop_i) = 0
            End If
        Next
        If (Val_arr(0) Xor Val_arr(1) Xor Val_arr(2) Xor Val_arr(4)) Then
            ' The parity bits are added rather than OR'd in, so the input is expected to use only
            ' bits 0 to 5.
            idValue = idValue + 64  'result of powerof(2,6)
        End If
        If (Val_arr(1) Xor Val_arr(3) Xor Val_arr(4) Xor Val_arr(5)) = 0 Then
            idValue = idValue + 128
        End If
        Update_Parity = FormatTextOutput(idValue, "H2")
    End Function

    ''' <summary>
    ''' For the node matching InterfaceNodeName (case ignored), moves its configurable frames to the
    ''' front of cLDF.Frames in the order of its CfgFrame list, swapping out whatever sat in each
    ''' slot.
    ''' </summary>
    Public Sub SortFrames(ByVal InterfaceNodeName As String)
        Dim movedFrame As Frame
        For i As Integer = 0 To cLDF.iNAnodCnt - 1
            If LCase(cLDF.NodeAttributes(i).Name) = LCase(InterfaceNodeName) Then
                For j As Integer = 0 To cLDF.NodeAttributes(i).CFRMcnt - 1
                    ' The search starts at j so frames already placed in earlier slots stay put;
                    ' if no frame matches, slot j is left as it is.
                    For k As Integer = j To cLDF.iFRMcnt - 1
                        If Not (LCase(cLDF.NodeAttributes(i).CfgFrame(j)) <> LCase(cLDF.Frames(k).Name)) Then
                            movedFrame = cLDF.Frames(k)
                            cLDF.Frames(k) = cLDF.Frames(j)
                            cLDF.Frames(j) = movedFrame
                            Exit For
                        End If
                    Next k
                Next j
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Exchange sort of FrmSig entries 1 to SigCnt by ascending offset, moving size and value with
    ''' each offset so the three arrays stay aligned. Entries with equal offsets are not swapped.
    ''' </summary>
    Public Shared Sub SortFrmSig()
        Dim SourceOfSet As Integer, DestinationOfSet As Integer, SourceSig As Integer, DestinationSig As Integer, SourceVal As Integer

        For SourceOfSet = 1 To cLDF.FrmSig.SigCnt
            For DestinationOfSet = SourceOfSet + 1 To cLDF.FrmSig.SigCnt
                If cLDF.FrmSig.SigOffset(SourceOfSet) > cLDF.FrmSig.SigOffset(DestinationOfSet) Then
                    SourceSig = cLDF.FrmSig.SigOffset(SourceOfSet)
                    DestinationSig = cLDF.FrmSig.SigSize(SourceOfSet)
                    SourceVal = cLDF.FrmSig.SigVal(SourceOfSet)
                    cLDF.FrmSig.SigOffset(SourceOfSet) = cLDF.FrmSig.SigOffset(DestinationOfSet)
                    cLDF.FrmSig.SigSize(SourceOfSet) = cLDF.FrmSig.SigSize(DestinationOfSet)
                    cLDF.FrmSig.SigVal(SourceOfSet) = cLDF.FrmSig.SigVal(DestinationOfSet)
                    cLDF.FrmSig.SigOffset(DestinationOfSet) = SourceSig
                    cLDF.FrmSig.SigSize(DestinationOfSet) = DestinationSig
                    cLDF.FrmSig.SigVal(DestinationOfSet) = SourceVal
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds fill entries for every bit of an iFrmSz-byte frame that no signal covers. Gaps are
    ''' visited from the last signal back to the first, and then the gap before the first signal.
    ''' Example: a 2-byte frame with one signal at offset 3, size 4 gets entries (7,1,1), (8,8,255)
    ''' and (0,3,7) as offset, size, value.
    ''' </summary>
    Public Shared Sub ImplementRecessiveConcept(ByVal iFrmSz As Integer)
        Dim iDataBits As Integer, iDataBytes As Integer            '   variables for data bytes and bits extract()
        Dim iStartBit As Integer, iBitDifrnce As Integer            '   start bit variables has data initialized
        Dim iComputedval As Integer, iRemBits As Integer            '   computed value and remainder bits

        If bFrmGotSignal = True Then                                '   check if frame has atleast one signal
            With cLDF

                .tmp = .FrmSig

                Dim iSigCnt As Integer = .tmp.SigCnt
                For SIGcnt As Integer = iSigCnt To 1 Step -1        '       we begin from last signal till first signal
                    ' iStartBit is the first bit after this signal. iDataBytes is the gap's end
                    ' bit: the frame's total bits for the last signal, otherwise the next signal's
                    ' offset.
                    iStartBit = .tmp.SigOffset(SIGcnt) + .tmp.SigSize(SIGcnt)
                    iComputedval = iStartBit
                    If SIGcnt = iSigCnt Then
                        iDataBytes = iFrmSz * 8
                    Else
                        iDataBytes = .tmp.SigOffset(SIGcnt + 1)         '       input for clus_bytandbits subroutine is bitdifercne
                    End If

                    iBitDifrnce = iDataBytes - iStartBit

                    If iBitDifrnce <> 0 Then                            '       check if same bit or not
                        ' A gap that starts on a byte boundary is filled with whole bytes first,
                        ' then the leftover bits, e.g. a gap of 11 bits from bit 8 gives one byte
                        ' and then 3 bits.
                        If iComputedval Mod 8 = 0 Then                  '       check the multiple of 8
                            iRemBits = (iBitDifrnce Mod 8)              '       find out how many single bits b/w two signals
                            iDataBits = iBitDifrnce \ 8
                            If iDataBits <> 0 Then
                                iComputedval = fillbytes(iComputedval, iDataBits)
                            End If
                            If iRemBits <> 0 Then
                                iComputedval = fillbits(iComputedval, iRemBits)
                            End If
                        Else
                            ' When the first and last gap bits lie in the same byte, one entry
                            ' covers the gap, e.g. start 2, end 5 gives fillbits(2, 3).
                            If CInt(Fix(iComputedval / 8)) = CInt(Fix((iDataBytes - 1) / 8)) Then
                                ' for LIN2.0, recessive bit must be filled into reserved bits
                                iComputedval = fillbits(iComputedval, iBitDifrnce)
                            Else
                                ' Otherwise the gap is split: first the bits up to the next byte
                                ' boundary, then whole bytes, then the remainder, each counted
                                ' from the updated position.
                                iRemBits = 8 - (iComputedval Mod 8)
                                iComputedval = fillbits(iComputedval, iRemBits)
                                iDataBytes = iDataBytes - iComputedval
                                iRemBits = iDataBytes Mod 8
                                iDataBits = CInt(Fix(iDataBytes / 8))
                                If iDataBits <> 0 Then
                                    iComputedval = fillbytes(iComputedval, iDataBits)
                                End If
                                If iRemBits <> 0 Then
                                    iComputedval = fillbits(iComputedval, iRemBits)
                                End If
                            End If
                        End If
                    End If
                Next SIGcnt

                ' Bits 0 up to the first signal's offset are filled in the same way, starting from
                ' bit 0.
                If Not (.tmp.SigOffset(1) = 0) Then         '   if the signal offset start from bit non-zero, fill the nodes with 1s.
                    iDataBytes = .tmp.SigOffset(1)
                    iRemBits = (iDataBytes Mod 8)           '   find out how many single bits b/w two signals
                    iDataBits = CInt(Fix(iDataBytes / 8))
                    iComputedval = 0
                    If iDataBits <> 0 Then
                        iComputedval = fillbytes(0, iDataBits)
                    End If
                    If iRemBits <> 0 Then
                        iComputedval = fillbits(iComputedval, iRemBits)
                    End If
                End If

            End With
        Else                                                    '       if frame has no single signal then 
            ' With no signals, the whole frame becomes iFrmSz byte entries of 255 starting at bit
            ' 0.
            iComputedval = fillbytes(0, iFrmSz)                 '       sizewise fill the bytes with 8 bits
        End If
    End Sub

    ''' <summary>
    ''' Appends ibytes entries of 8 bits with value 255 from bit isum onward and returns the next
    ''' free bit, e.g. fillbytes(8, 1) returns 16. If ibytes is 0, isum comes back unchanged.
    ''' </summary>
    Public Shared Function fillbytes(ByVal isum As Integer, ByVal ibytes As Integer) As Integer
        fillbytes = 0
        Dim i1 As Integer

        Dim isum1 As Integer
        isum1 = isum
        For i1 = 1 To ibytes
            cLDF.FrmSig.SigCnt = cLDF.FrmSig.SigCnt + 1
            ' Growing each array to SigCnt makes the new index valid and keeps earlier entries.
            ReDim Preserve cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt)
            ReDim Preserve cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt)
            ReDim Preserve cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt)
            cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt) = isum1
            cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt) = 8
            cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt) = 255
            isum1 = isum1 + 8
        Next i1

        fillbytes = isum1
    End Function

    ''' <summary>
    ''' Zeros entries 1 to SigCnt of FrmSig and tmp, sets both counts to 0 and shrinks each array to
    ''' a single element, so the next fill writes at index 1.
    ''' </summary>
    Public Shared Sub Destruct_FrmSigObj()

        For dest_signal As Integer = 1 To cLDF.FrmSig.SigCnt
            cLDF.FrmSig.SigVal(dest_signal) = 0
            cLDF.FrmSig.SigSize(dest_signal) = 0
            cLDF.FrmSig.SigOffset(dest_signal) = 0
        Next
        cLDF.FrmSig.SigCnt = 0
        ReDim Preserve cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt)
        ReDim Preserve cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt)
        ReDim Preserve cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt)

        For dest_stack As Integer = 1 To cLDF.tmp.SigCnt
            cLDF.tmp.SigVal(dest_stack) = 0
            cLDF.tmp.SigSize(dest_stack) = 0
            cLDF.tmp.SigOffset(dest_stack) = 0
        Next
        cLDF.tmp.SigCnt = 0
        ReDim Preserve cLDF.tmp.SigOffset(cLDF.tmp.SigCnt)
        ReDim Preserve cLDF.tmp.SigSize(cLDF.tmp.SigCnt)
        ReDim Preserve cLDF.tmp.SigVal(cLDF.tmp.SigCnt)
    End Sub

    ''' <summary>
    ''' Appends one entry of ibits bits, all ones, at bit isum and returns isum + ibits.
    ''' </summary>
    Public Shared Function fillbits(ByVal isum As Integer, ByVal ibits As Integer) As Integer
        fillbits = 0
        Dim isum1 As Integer
        isum1 = isum
        cLDF.FrmSig.SigCnt = cLDF.FrmSig.SigCnt + 1
        ReDim Preserve cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt)
        ReDim Preserve cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt)
        ReDim Preserve cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt)
        cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt) = isum1
        cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt) = ibits
        ' All ones for ibits bits, e.g. ibits = 3 gives 7.
        cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt) = (2 ^ ibits) - 1
        isum1 = isum1 + ibits
        fillbits = isum1

    End Function

    ' to be consistent with ML DataProvider but not lib
    Public Shared Function GetNodeProtocolVersion(ByVal r As ProjectData)
        ' Slave keys are numbered from 1, so the search starts there and ends at 16 when no slave
        ' name equals LIN_LIF0Nn.
        Dim i As Integer = 1

        ' Slaves 1 to 15 are searched. A name that no slave has, such as the master's, keeps the
        ' project's own version.
        While (i <= 15 AndAlso r.v("LIN_Slave" & i & "_Name") <> r.v("LIN_LIF0Nn"))
            i = i + 1
        End While

        GetNodeProtocolVersion = If(i <= 15, r.v("LIN_Slave" & i & "_Protocol_Version"), r.v("LIN_Protocol_Version"))

    End Function

End Class
End Namespace

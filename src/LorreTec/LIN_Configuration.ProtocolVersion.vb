Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks scalar signals 1 to LIN_SigCnt against the two-byte limit and reports the ones that
    ''' fail. No signal is changed here.
    ''' </summary>
    Public Sub CheckScalarSignalsByteBound()
        Dim SigList As String = "" 'Initialise Scalar signal list with NULL string
        Dim SigMsg As String = "The following Signal(s) is/are over Byte Boundary." & vbNewLine
        Dim SigMsg1 As String = "Protocol Version 2.0 does not support Signal crossing over 2 byte boundary." & vbNewLine & "Please resolve this to switch to Protocol Version 2.0" & vbNewLine
        Dim StartSigIndex, EndSigIndex As Integer
        'Initialise local variables
        StartSigIndex = 1 'Initialise start index
        'Initialise end index
        EndSigIndex = CInt(v("LIN_SigCnt"))
        'Loop through Signal index list
        For SigIndex = StartSigIndex To EndSigIndex
            'Check if any signal is a Scalar signal
            If Not v("LIN_Sig" & SigIndex & "_Type") Then
                ' Mod binds tighter than +, so this is the bit position inside the starting byte
                ' plus the size. Offset 13, size 12 gives 5 + 12 = 17, which is over 16 and so
                ' spans a third byte. Offset 8, size 16 gives exactly 16 and passes.
                If v("LIN_Sig" & SigIndex & "_Offset") Mod 8 + v("LIN_Sig" & SigIndex & "_Size") > 16 Then
                    SigList = SigList & v("LIN_Sig" & SigIndex & "_Name") & vbNewLine
                End If
            End If
        Next
        If (SigList <> "") Then
            ' The offending names appear one per line, between the heading and the instruction to
            ' resolve them.
            USERMESSAGE(SigMsg & SigList & SigMsg1)
            'Set Scalar Byte Bound check flag
        Else
            ' The flag is cleared only when no scalar signal fails the test. If any signal is
            ' listed, the flag keeps whatever value it had.
            LIN_Scalar_Sig_ByteBound = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears every slave's fault state data and deletes the collision resolver of each
    ''' event-triggered frame. MoveLinv2p0Tov2p1 does not restore the fault state data.
    ''' </summary>
    Public Sub MoveLinv2p1Tov2p0()
        Dim StartNodeIndex, EndNodeIndex, StartFrameIndex, EndFrameIndex As Integer
        'Check if any Slave node exist in Node list
        If CBool(v("LIN_NodeList_EXIST")) Then
            ' Slaves are visited from 1 to Node_Cnt - 1, so Node_Cnt holds one more than the
            ' highest slave index used here. With Node_Cnt of 1 the loop does not run.
            StartNodeIndex = 1 'Initialise start index
            'Initialise end index
            EndNodeIndex = CInt(v("Node_Cnt") - 1)
            'Loop through NodeIndex list
            For NodeIndex = StartNodeIndex To EndNodeIndex
                ' The list and its count are cleared together, so a slave never keeps a zero count
                ' with entries left in its list.
                If v("LIN_Slave" & NodeIndex & "_FltStCnt") <> 0 Then
                    v("LIN_Slave" & NodeIndex & "_FltSt") = ""     'Clear Fault state signal list
                    v("LIN_Slave" & NodeIndex & "_FltStCnt") = 0       'Clear Fault state signal count
                End If
            Next
        End If
        'Check if Frame list exist
        If CBool(v("LIN_FrameList_EXIST")) Then
            ' A Frame_Cnt of 0 gives no iterations.
            StartFrameIndex = 1 'Initialise start index
            'Initialise end index
            EndFrameIndex = CInt(v("Frame_Cnt"))
            'Loop through Frame Index list
            For FrameIndex = StartFrameIndex To EndFrameIndex
                'Check for Event triggered Frame
                If v("LIN_Frame" & FrameIndex & "_Ftyp") = "Event_Triggered" Then
                    DelScheduleCollisionResolver(FrameIndex)    'Delete schedule collision resolver
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks the same frame indices and type test as the deletion pass in MoveLinv2p1Tov2p0, so
    ''' each resolver removed there is added back here.
    ''' </summary>
    Public Sub MoveLinv2p0Tov2p1()
        Dim StartFrameIndex, EndFrameIndex As Integer
        'Check if Frame list exist
        If CBool(v("LIN_FrameList_EXIST")) Then
            StartFrameIndex = 1 'Initialise start index
            'Initialise end index
            EndFrameIndex = CInt(v("Frame_Cnt"))
            'Loop through Frame Index list
            For FrameIndex = StartFrameIndex To EndFrameIndex
                'Check for Event triggered Frame
                If v("LIN_Frame" & FrameIndex & "_Ftyp") = "Event_Triggered" Then
                    AddScheduleCollisionResolver(FrameIndex)    'Add schedule collision resolver
                End If
            Next
        End If
    End Sub

End Class
End Namespace

' Writes pieces of a C header for a LIN low-level driver into a caller-supplied StringBuilder:
' comment blocks, typedefs, #define masks and extern declarations for frame buffers, bit-flag
' arrays, frame tables and schedule and event tables. Each shared Print method only appends and
' never reads or clears the builder, so declarations appear in the header in the order the caller
' invokes these methods. Several methods pick array sizes or whole declarations from settings read
' through r.v: the protocol version string "2.0" or "2.1", the LIN_ECERT and LIN_EEVENT switches
' and LIN_Frame_Count. The master-only parts depend on LIf0Nn_Type. Counts of sporadic,
' event-triggered and schedule entries arrive as integer arguments and choose between a real
' declaration and an explanatory placeholder comment.
Imports System.Text

Namespace LorreTec
    Partial Public Class CodeGeneration

        ''' <summary>
        ''' Emits a typedef that makes l_signal_handle an alias of LIN_LDF_SIG_INFO, so
        ''' LIN_LDF_SIG_INFO must already be declared earlier in the header for the C compiler to
        ''' accept it. Every Append in this file wraps its text in String.Format("{0,75}", ...).
        ''' This left-pads any text shorter than 75 characters with spaces and leaves longer text
        ''' untouched. Because each text starts with vbLf, the padding lands as trailing spaces on
        ''' the previous output line, not at the start of the new one. For example, a bare vbLf
        ''' becomes 74 spaces followed by the line feed.
        ''' </summary>
        Private Shared Sub PrintLIN_LDF_SIG_INFO(ByVal strLDFH As StringBuilder)

            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                                "type l_signal_handle |"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                                "Used as an alias to read, write or control signal information.*/"))
            ' Environment.NewLine is the platform line ending (CR LF on Windows), while the
            ' formatted lines use a bare vbLf, so the generated header can mix both line endings.
            strLDFH.Append(Environment.NewLine)
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
               "typedef  LIN_LDF_SIG_INFO l_signal_handle;"))
            strLDFH.Append(Environment.NewLine)

        End Sub

        ''' <summary>
        ''' Emits the documentation and extern declaration for Lin_FrmDataInitFlag, a bit per frame
        ''' marking whether that frame still carries its LDF initial data. The array size uses the
        ''' LIN_SYS_NUM_FRMS macro, so the #define written by PrintLIN_SYS_NUM_FRMS has to come
        ''' earlier in the header, because the C preprocessor only expands macros that are already
        ''' defined.
        ''' </summary>
        Private Shared Sub PrinttLLD_frm_data_init_flg(ByVal strLDFH As StringBuilder)


            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                                "The LDF file have the init data for each frame, this data shall always be"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                                "used by nodes till it get the updated data from application/user (refer"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                                "9.2.3.1 standard signal section of LIN spec v2.1). This flag is used in"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                                "relation to LLD_frm_data_updt_flg."))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                                "LLD_frm_data_init_flg = 1 --> Init data will be used by slaves"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                                "LLD_frm_data_init_flg = 0 --> slaves has updated data from application,"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                               "and updated data will be used. This is reset in LIN_frame_wr API. */"))
            strLDFH.Append(String.Format("{0,75}", vbLf))
            ' The size (LIN_SYS_NUM_FRMS >> 3) + 1 packs eight flags per byte and adds one byte.
            ' For example, 64 frames give 8 + 1 = 9 bytes, and 20 frames give 2 + 1 = 3 bytes,
            ' which hold 24 bits.
            strLDFH.Append(String.Format("{0,75}", vbLf & _
                "extern uint8 Lin_FrmDataInitFlag[(LIN_SYS_NUM_FRMS >> 3) + 1];"))
        End Sub

        ''' <summary>
        ''' Emits the documentation and extern declaration for Lin_FrmDataUpdtFlag, the per-frame
        ''' update bit array that the init flag text refers to. The example lines record the bit
        ''' mapping: under 2.0 a bit position stands for a frame ID, and under 2.1 for a position in
        ''' LIN_sys_frm_tbl. The text is the same for every project, since this method reads no
        ''' settings.
        ''' </summary>
        Private Shared Sub PrintLin_FrmDataUpdtFlag(ByVal strLDFH As StringBuilder)

            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                "The following defines are used by LIN LLD to refer the data encoded in"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                "Lin_FrmInfo and not exported to application."))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "e.g."))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "LIN v2.0"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
           "i.e. LLD_frm_data_updt_flg[0] 0th bit--> represents the"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
           "frame ID 0 (0x80) properties"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                "LLD_frm_data_updt_flg[0] 1st bit --> represents the"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
            "frame ID 1 (0xC1) properties"))

            strLDFH.Append(String.Format("{0,75}", vbLf))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
           "LIN v2.1"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
           "i.e. LLD_frm_data_updt_flg[0] 0th bit--> represents the"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
           "LIN_sys_frm_tbl[0] properties"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                "LLD_frm_data_updt_flg[0] 1st bit --> represents the"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
              "LIN_sys_frm_tbl[1] properties */"))

            strLDFH.Append(String.Format("{0,75}", vbLf))
            ' This array is sized exactly like Lin_FrmDataInitFlag, so a frame's init bit and
            ' update bit sit at the same byte and bit position. With eight bits per byte, as that
            ' sizing implies, frame index 10 falls in byte 10 >> 3 = 1, bit 10 And 7 = 2.
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                "extern uint8 Lin_FrmDataUpdtFlag[(LIN_SYS_NUM_FRMS >> 3) + 1];"))
            strLDFH.Append(String.Format("{0,75}", vbLf))

        End Sub

        ''' <summary>
        ''' Emits the declaration of Lin_FrmData, the shared frame data buffer that the per-frame
        ''' offsets index into. Its length depends on whether LIN_ECERT or LIN_EEVENT is enabled in
        ''' the project settings.
        ''' </summary>
        Private Shared Sub PrintLin_FrmData(ByVal r As ProjectData, ByVal strLDFH As StringBuilder)


            ' CBool converts each setting, so the stored value must be convertible to Boolean (for
            ' example True, False or a numeric string); anything else raises InvalidCastException
            ' and stops the generation. OrElse stops at the first True, so LIN_EEVENT is converted
            ' only when LIN_ECERT is false, and either switch alone selects the larger buffer.
            If CBool(r.v.Item("LIN_ECERT")) OrElse CBool(r.v.Item("LIN_EEVENT")) Then
                strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
               "The buffer contains the frame data at their particular offset indicated by"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                    "LIN_sys_frm_offset."))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                   "8 more bytes are used to store the data temporarily incase master"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                    "publishes the event triggered frame and current interface is not the"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                    "publisher. So by default the interface is subscribed to the event"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                   "triggered frame and updates the received data ,after receiving full"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
      "frame the LLD_sys_frm_data[LIN_SYS_TOTAl_FRM_BUFF_SZ]"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
          "value is verified for the subscriber status and update frame buffer."))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                "accordingly. */"))
                strLDFH.Append(String.Format("{0,75}", vbLf))

                ' The 8 bytes past LIN_SYS_TOTAl_FRM_BUFF_SZ hold one frame's data while an
                ' event-triggered frame published by another node is received, before that data is
                ' checked and copied to its own offset. Eight bytes is the largest LIN frame
                ' payload, so one frame always fits.
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                                        "extern uint8 Lin_FrmData[LIN_SYS_TOTAl_FRM_BUFF_SZ + 8];"))
            Else
                ' Without either feature, the buffer is exactly the total frame size and the
                ' comment leaves out the temporary-storage explanation.
                strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                  "The buffer contains the frame data at their particular offset indicated by"))

                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                    "LIN_sys_frm_offset. */"))

                strLDFH.Append(String.Format("{0,75}", vbLf))

                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                                        "extern uint8 Lin_FrmData[LIN_SYS_TOTAl_FRM_BUFF_SZ];"))
            End If
        End Sub

        ''' <summary>
        ''' Emits the masks that decode one Lin_FrmInfo byte in the V T O RR LLL layout that
        ''' PrintLin_FrmInfo documents. 0x80 is bit 7 (V, registered), 0x40 is bit 6 (T, publisher),
        ''' 0x20 is bit 5 (O, extra offset), 0x07 covers bits 0 to 2 (LLL), and bits 3 and 4 stay
        ''' reserved as RR. For example, 0xC7 decodes as registered, publisher, no extra offset,
        ''' length 7 + 1 = 8. 0xA3 decodes as registered, subscriber, extra offset set, length 3 + 1
        ''' = 4.
        ''' </summary>
        Private Shared Sub PrintLIN_SYS_FRM_INFO_REGMask(ByVal strLDFH As StringBuilder)

            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                               "The following defines are used by LIN LLD to refer the data encoded in"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                "Lin_FrmInfo and not exported to application.*/"))
            strLDFH.Append(String.Format("{0,75}", vbLf))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                                   "#define LIN_SYS_FRM_INFO_REG_ID_MSK      0x80"))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                                    "#define LIN_SYS_FRM_INFO_PBLSHR_MSK      0x40"))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                                    "#define LIN_SYS_FRM_INFO_LEN_MASK        0x07"))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                                    "#define LIN_SYS_FRM_INFO_OFFSET_MSK      0x20"))

        End Sub

        ''' <summary>
        ''' Emits the LIN_SYS_NUM_FRMS #define, which sizes the per-frame bit arrays declared in
        ''' this file. Under 2.0 it is fixed at 64, and under 2.1 it is the LIN_Frame_Count setting.
        ''' For any other version string only the comment block is written and no #define follows.
        ''' </summary>
        Private Shared Sub PrintLIN_SYS_NUM_FRMS(ByVal r As ProjectData, ByVal strLDFH As StringBuilder)

            strLDFH.Append(String.Format("{0,75}", vbLf))    ' for next line
            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                           "This is used to refer Lin_FrmDataUpdtFlag, Lin_BufferDataLost"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
               "and Lin_BufferInUse.*/"))

            strLDFH.Append(String.Format("{0,75}", vbLf))
            ' Equals compares the stored value with the exact string "2.0", so a version stored as
            ' "2", "2.00" or with surrounding spaces matches neither branch.
            If r.v.Item("LIN_Protocol_Version").Equals("2.0") Then

                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                "#define LIN_SYS_NUM_FRMS" & vbTab & vbTab & vbTab & "64"))
            ElseIf r.v.Item("LIN_Protocol_Version").Equals("2.1") Then

                ' The & operator pastes LIN_Frame_Count in as text, so whatever is stored becomes
                ' the macro body verbatim. For example, a stored 18 yields #define
                ' LIN_SYS_NUM_FRMS followed by three tabs and 18.
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                    "#define LIN_SYS_NUM_FRMS" & vbTab & vbTab & vbTab & r.v.Item("LIN_Frame_Count")))
            End If

        End Sub

        ''' <summary>
        ''' Emits the frame lookup table declaration, whose form depends on the version. Under 2.0
        ''' it is Lin_SignalMsgId, a fixed array of 60 uint16 entries, one per frame ID 0 to 59.
        ''' Under 2.1 it is Lin_FrmTbl, a uint8 array with one entry per configured frame. Any other
        ''' version string writes nothing, not even the leading blank line.
        ''' </summary>
        Private Shared Sub PrintLin_FrmTblLin_SignalMsgId(ByVal r As ProjectData, ByVal strLDFH As StringBuilder)


            If r.v.Item("LIN_Protocol_Version").Equals("2.0") Then


                strLDFH.Append(String.Format("{0,75}", vbLf))
                strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                                             "@typedef Lin_SignalMsgId |"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "/**" & _
                "The data structure defines the message ID for the entire range of Frame ID 0-59*/"))

                strLDFH.Append(String.Format("{0,75}", vbLf))
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                                            "extern uint16 Lin_SignalMsgId[60];"))

            ElseIf r.v.Item("LIN_Protocol_Version").Equals("2.1") Then

                strLDFH.Append(String.Format("{0,75}", vbLf))

                strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & _
                                             "@typedef Lin_FrmTbl |"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & _
                                 "The data structure defines the Frame Table*/"))

                strLDFH.Append(String.Format("{0,75}", vbLf))

                ' The frame count is pasted into the brackets as text, so a stored 12 yields
                ' extern uint8 Lin_FrmTbl[12];. Under 2.1, LIN_SYS_NUM_FRMS comes from the same
                ' LIN_Frame_Count setting, so both sizes agree.
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & _
                            "extern uint8 Lin_FrmTbl[" & r.v.Item("LIN_Frame_Count") & "];"))
            End If


        End Sub

        ''' <summary>
        ''' Emits the documentation and declaration for Lin_FrmOffset, each frame's start position
        ''' inside Lin_FrmData. The comment block is written for every version. The extern is
        ''' written only for 2.0 (64 entries, one per frame ID) and 2.1 (an unsized array); other
        ''' version strings get the comment with no declaration after it.
        ''' </summary>
        Private Shared Sub PrintLin_FrmOffset(ByVal r As ProjectData, ByVal strLDFH As StringBuilder)

            strLDFH.Append(String.Format("{0,75}", vbLf))
            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & _
                                                     vbTab & "@type Lin_FrmOffset |"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "Specifies the offset of frame data location in Lin_FrmData and this"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "is used only incase of pointer to buffer is used. If frame is neither a"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "publisher or subscriber then the value is ignored by LLD and length of "))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "this frame is not included in the total length of buffer required by"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "this interface (LIN_SYS_TOTAl_FRM_BUFF_SZ). the offset mentioned for each"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "frame is related with frame ID zero. Incase offset exceeds 255, 255 is "))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "subtracted from the offset and offset bit will be set in Lin_FrmInfo"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                  vbTab & "data structure.*/"))
            strLDFH.Append(String.Format("{0,75}", vbLf))

            If r.v.Item("LIN_Protocol_Version").Equals("2.0") Then

                strLDFH.Append(String.Format("{0,75}", vbLf & _
                                                vbTab & "extern uint8 Lin_FrmOffset[64];"))
            ElseIf r.v.Item("LIN_Protocol_Version").Equals("2.1") Then

                ' C allows an extern array to be declared without a size; its length is fixed
                ' where the array is defined, and sizeof cannot be applied to it through this
                ' declaration.
                strLDFH.Append(String.Format("{0,75}", vbLf & _
                                        vbTab & "extern uint8 Lin_FrmOffset[];"))

            End If

        End Sub

        ''' <summary>
        ''' Emits the documentation and declaration for Lin_FrmInfo, one properties byte per frame,
        ''' in the bit layout that the masks from PrintLIN_SYS_FRM_INFO_REGMask decode. The O bit
        ''' exists because an 8-bit offset reaches only 256 bytes, while 64 frames of 8 bytes need
        ''' 512; setting O adds 256 to the stored offset. For example, under this rule a frame
        ''' starting at byte 300 would store 44 with O set.
        ''' </summary>
        Private Shared Sub PrintLin_FrmInfo(ByVal r As ProjectData, ByVal strLDFH As StringBuilder)

            strLDFH.Append(String.Format("{0,75}", vbLf))
            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & _
                                                    vbTab & "@type Lin_FrmInfo |"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                            vbTab & "Every byte of Lin_FrmInfo represents the frame properties"))

            ' The example lines depend on the version. Under 2.1 the bytes follow the order of
            ' LIN_sys_frm_tbl, and under 2.0 the byte index is the frame ID itself; other version
            ' strings get neither example.
            If r.v.Item("LIN_Protocol_Version").Equals("2.1") Then
                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                            vbTab & "i.e. Lin_FrmInfo[0] --> represents the LIN_sys_frm_tbl[0] properties"))

                strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                            vbTab & "Lin_FrmInfo[1] --> represents the LIN_sys_frm_tbl[1] properties"))
            ElseIf r.v.Item("LIN_Protocol_Version").Equals("2.0") Then
                strLDFH.Append(String.Format("{0,75}", vbLf & _
                                            vbTab & "i.e. Lin_FrmInfo[0] --> represents the frame ID 0 (0x80) properties"))

                strLDFH.Append(String.Format("{0,75}", vbLf & _
                                           vbTab & "Lin_FrmInfo[1] --> represents the frame ID 1 (0xC1) properties"))

            End If
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & "And the each frame properties represented as follows  V T O RR LLL ."))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & "V --> (Validity) Frame is registered as publisher/subscriber"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & vbTab & "0--> Frame is not registered (may be event triggered frame)"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & vbTab & "1--> Frame is registered"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & "T --> Transfer type"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & vbTab & "0 --> Subscriber"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                                    vbTab & vbTab & "1 --> Publisher"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                                      vbTab & "O --> Offset of frame data in Lin_FrmData buffer"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                       vbTab & vbTab & "The unsigned character is used for offset to save the memory usage."))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                       vbTab & vbTab & "By using unsigned character only 256 bytes can be accessed directly."))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & vbTab & "To access all 64 frames data (64 frames * 8 bytes = 512 bytes) 8 bit"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & vbTab & "offset pointer is not sufficient. So this value is used to add an"))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                      vbTab & vbTab & "additional 256 (from base location of Lin_FrmData)" & _
                                                      "to the existing offset."))

            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                                      vbTab & "RR --> Reserved"))

            ' LLL stores the length minus one, so three bits cover 1 to 8 data bytes: 000 means 1
            ' byte and 111 means 8.
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & _
                                                      vbTab & "LLL --> Length of the frame (LLL + 1) */"))

            strLDFH.Append(String.Format("{0,75}", vbLf))
            ' As with Lin_FrmOffset, 2.0 gets a fixed 64-entry array and 2.1 an unsized one; any
            ' other version ends the block with no declaration.
            If r.v.Item("LIN_Protocol_Version").Equals("2.0") Then

                strLDFH.Append(String.Format("{0,75}", vbLf & _
                                                vbTab & "extern uint8 Lin_FrmInfo[64];"))
            ElseIf r.v.Item("LIN_Protocol_Version").Equals("2.1") Then

                strLDFH.Append(String.Format("{0,75}", vbLf & _
                                       vbTab & "extern uint8 Lin_FrmInfo[];"))

            End If

        End Sub


        ''' <summary>
        ''' Emits the extern for the event-triggered frame table Lin_EvntSchTbl when iEvtSPRDTrCount
        ''' is positive. For zero or a negative count it writes a two-line C comment instead, so the
        ''' header still records why the table is absent. The element type LIN_EVNT_FRM_INFO and the
        ''' size macro LIN_SYS_CFG_NUM_OF_EVNT_FRMS are not defined by this file.
        ''' </summary>
        Private Shared Sub PrintLin_EvntSchTbl(ByVal strLDFH As StringBuilder, ByVal iEvtSPRDTrCount As Integer)

            If iEvtSPRDTrCount > 0 Then

                strLDFH.Append(String.Format("{0,75}", vbLf & _
                            "extern LIN_EVNT_FRM_INFO Lin_EvntSchTbl[LIN_SYS_CFG_NUM_OF_EVNT_FRMS];"))
            Else
                strLDFH.Append(String.Format("{0,75}", vbLf & _
                "/* @type LIN_EVNT_FRM_INFO Lin_EvntSchTbl[] not defined, Because */"))
                strLDFH.Append(String.Format("{0,75}", vbLf & _
               "/* In LDF file, Event triggered frames are not defined. */"))
            End If

        End Sub

        ''' <summary>
        ''' Emits the schedule table extern only when LIf0Nn_Type equals "master" in any letter
        ''' case, because ToLower runs before the comparison; any other value appends nothing. Its
        ''' element type LIN_SYS_SCHD_INFO is the typedef written by Printtassctd_frm_info, which
        ''' therefore has to appear earlier in the header.
        ''' </summary>
        Private Shared Sub PrintLin_SchTbl(ByVal strLDFH As StringBuilder)

            If LIf0Nn_Type.ToLower().Equals("master") = True Then
                strLDFH.Append(String.Format("{0,75}", vbLf & _
                                "extern LIN_SYS_SCHD_INFO  Lin_SchTbl[LIN_SYS_CFG_NUM_OF_SCHD_TBL];"))

                strLDFH.Append(String.Format("{0,75}", vbLf))
            End If

        End Sub

        ''' <summary>
        ''' Emits two C typedefs in dependency order. First comes tassctd_frm_info, one schedule
        ''' slot with frame ID, slot time and frame type. Then comes LIN_SYS_SCHD_INFO, which holds
        ''' a slot count and an array of tassctd_frm_info, so the first must precede the second. The
        ''' frm_id field text notes that sporadic slots carry 0 as their frame ID.
        ''' </summary>
        Private Shared Sub Printtassctd_frm_info(ByVal strLDFH As StringBuilder, ByVal iSchCntMax As Integer)

            strLDFH.Append(String.Format("{0,75}", vbLf))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "/*" & vbTab & _
                                       "@struct tassctd_frm_info |"))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "**" & _
                                                 "Includes the details of each schedule table member */"))

            strLDFH.Append(String.Format("{0,75}", vbLf))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "typedef struct"))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "{"))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8         frm_id;         " & _
                "/*@field Frame ID, in case of unconditional or event triggered frame."))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                vbTab & vbTab & vbTab & "For sporadic frame the value will be 0 (zero). */"))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8         slot_time;      /*@field Slot timeout period in ms*/"))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "LIN_FRM_TYPE frm_type;       /*@field Frame type " & _
                "(unconditional, event triggered or sporadic)*/"))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "}" & "tassctd_frm_info;"))
            strLDFH.Append(String.Format("{0,75}", vbLf))

            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & "@struct LIN_SYS_SCHD_INFO |"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "Define the schedule table information such as the" & _
            " number of frame slots "))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "and frame ID " & _
            "associated with each slot.*/"))

            strLDFH.Append(String.Format("{0,75}", vbLf))
            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "typedef struct"))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "{"))

            strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8   num_slots_ascted;" & _
                "         /*@field Total number of frame slots with current schedule table.*/"))

            ' When iSchCntMax is positive, the slot array is sized by
            ' LIN_SYS_CFG_MAX_SLTS_PER_SCH_TAB. Otherwise it falls back to a single element,
            ' because standard C rejects an array member of length zero, and this keeps the struct
            ' valid with no schedule slots.
            If iSchCntMax > 0 Then
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "tassctd_frm_info assctd_frm_info" & _
            "[LIN_SYS_CFG_MAX_SLTS_PER_SCH_TAB]; "))
                strLDFH.Append(String.Format("{0,75}", vbLf & "/*@field Associated frame details */"))
            Else
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "tassctd_frm_info assctd_frm_info" & _
                "[1]; "))
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "/*@field Associated frame details */"))
            End If

            strLDFH.Append(String.Format("{0,75}", vbLf & "}" & vbTab & "LIN_SYS_SCHD_INFO;"))
            strLDFH.Append(String.Format("{0,75}", vbLf))

        End Sub

        ''' <summary>
        ''' Emits the master-only event-triggered and sporadic frame declarations; when LIf0Nn_Type
        ''' is not "master" in lower case, it appends nothing at all. The choice runs on three
        ''' levels: first whether LIN_EEVENT or LIN_ECERT is on, then the sporadic (iSprCount) and
        ''' event-triggered (iEvtSPRDTrCount) counts, then the protocol version. Each skipped
        ''' declaration is replaced by a C comment that names it and gives the reason.
        ''' </summary>
        Private Shared Sub PrintMasterModeConfiguration(ByVal r As ProjectData, ByVal strLDFH As StringBuilder, _
       ByVal iEvtSPRDTrCount As Integer, ByVal iSprCount As Integer)

            If LIf0Nn_Type.ToLower().Equals("master") Then

                strLDFH.Append(Environment.NewLine)

                ' This tests the same two switches as PrintLin_FrmData, in the opposite order;
                ' with OrElse, LIN_ECERT is converted only when LIN_EEVENT is false.
                If CBool(r.v.Item("LIN_EEVENT")) OrElse CBool(r.v.Item("LIN_ECERT")) Then

                    ' A positive iSprCount emits both sporadic declarations together, the ID list
                    ' and its flag bits. Zero or a negative count emits placeholder comments for
                    ' the pair.
                    If iSprCount > 0 Then

                        strLDFH.Append(String.Format("{0,75}", vbLf & "/*  " & _
                                           "@type Lin_SprdcFrmId |"))

                        strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                          "Frame IDs of sporadic frames. The user has to place the set PIDs in"))

                        strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                         "descending order.*/"))

                        strLDFH.Append(String.Format("{0,75}", vbLf & _
                            "extern uint8 Lin_SprdcFrmId[LIN_SYS_CFG_NUM_OF_SPRDC_FRMS];"))
                        strLDFH.Append(String.Format("{0,75}", vbLf & "/*  " & _
                                           "@type Lin_SprdcFrmFlag |"))

                        strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                            "Flag associated with the sporadic frame, this flag will be used by master to"))

                        strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                            "publish the sporadic frame ID in corresponding schedule table slot. This"))

                        strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                        "flag will be set/reset by using l_ifc_ioctl API.*/"))

                        ' There is one flag bit per sporadic frame, in (N >> 3) + 1 bytes. For
                        ' example, with LIN_SYS_CFG_NUM_OF_SPRDC_FRMS at 3 this is 0 + 1 = 1 byte,
                        ' and at 10 it is 1 + 1 = 2 bytes.
                        strLDFH.Append(String.Format("{0,75}", vbLf & _
        "extern uint8 Lin_SprdcFrmFlag[((LIN_SYS_CFG_NUM_OF_SPRDC_FRMS >> 3) + 1)];"))

                    Else
                        strLDFH.Append(String.Format("{0,75}", vbLf & _
                     "/* @type Lin_SprdcFrmId | not defined. */"))
                        strLDFH.Append(Environment.NewLine)
                        strLDFH.Append(String.Format("{0,75}", vbLf & _
                     "/* @type Lin_SprdcFrmFlag | not defined. Because */"))
                        strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* In LDF file, Sporadic frames are not defined. */"))
                    End If
                    strLDFH.Append(Environment.NewLine)

                    ' This is the same positive-count test PrintLin_EvntSchTbl applies. Passing
                    ' both methods the same value keeps these helper variables in step with the
                    ' Lin_EvntSchTbl declaration.
                    If iEvtSPRDTrCount > 0 Then
                        ' Under 2.1 the current-index and collision flag are single bytes, and a
                        ' per-event Lin_EvntSchTblMaxEntry array is added. Every other version
                        ' string takes the Else branch, where the index has one entry per event
                        ' frame and the collision flags are bit-packed.
                        If r.v.Item("LIN_Protocol_Version").Equals("2.1") Then


                            strLDFH.Append(String.Format("{0,75}", vbLf & "/*  " & _
                                                   "@type Lin_EVNT_curr_frm_index |"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                  "Point to associated unconditional frame, after collision"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                  "corresponding frame ID published by master and index point"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                "to next frame ID. */ "))

                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                                          "extern uint8 Lin_evnt_curr_frm_index;"))

                            strLDFH.Append(Environment.NewLine)
                            strLDFH.Append(String.Format("{0,75}", vbLf & "/*  " & _
                                                   "@type Lin_FrmEvntCollFlag |"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                  "Collision flag, master sets the flag when collision occurs."))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                "Reset when all the associated unconditional frames are published.*/"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                                          "extern uint8 Lin_FrmEvntCollFlag;"))
                            strLDFH.Append(Environment.NewLine)
                            strLDFH.Append(String.Format("{0,75}", vbLf & "/*  " & _
                                                   "@type Lin_EvntSchTblMaxEntry |"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                  "Total number of unconditional frames associated with each event triggered"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                  "frame. This is different from  LIN_EVNT_FRM_INFO --> max_num_of_uncd_frms."))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                "incase of collsion master publishes this specified number of frames.*/"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                                          "extern uint8 Lin_EvntSchTblMaxEntry[LIN_SYS_CFG_NUM_OF_EVNT_FRMS];"))
                        Else

                            strLDFH.Append(String.Format("{0,75}", vbLf & "/*  " & _
                                                  "@type Lin_EVNT_curr_frm_index |"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                 "Point to associated unconditional frame, after collision"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                 "corresponding frame ID published by master and index point"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                               "to next frame ID. */ "))

                            ' This declares one current-index byte per event-triggered frame,
                            ' instead of the single byte declared under 2.1.
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                                         "extern uint8 Lin_evnt_curr_frm_index[LIN_SYS_CFG_NUM_OF_EVNT_FRMS];"))

                            strLDFH.Append(Environment.NewLine)
                            strLDFH.Append(String.Format("{0,75}", vbLf & "/*  " & _
                                                  "@type Lin_FrmEvntCollFlag |"))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                                "Collision flag, master sets the flag when collision occurs."))

                            strLDFH.Append(String.Format("{0,75}", vbLf & "     " & _
                                               "Reset when all the associated unconditional frames are published.*/"))

                            ' There is one collision bit per event-triggered frame. For example,
                            ' with LIN_SYS_CFG_NUM_OF_EVNT_FRMS at 9, the array is (9 >> 3) + 1 =
                            ' 2 bytes.
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                        "extern uint8 Lin_FrmEvntCollFlag[((LIN_SYS_CFG_NUM_OF_EVNT_FRMS >> 3) + 1)];"))

                        End If
                    Else
                        ' With no event-triggered frames, the placeholders mirror what would have
                        ' been declared. Under 2.1 there are three, including
                        ' Lin_EvntSchTblMaxEntry; other versions get two, since they never declare
                        ' that array.
                        If r.v.Item("LIN_Protocol_Version").Equals("2.1") Then

                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                                 "/* @type Lin_EVNT_curr_frm_index | not defined. Because*/"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                        "/* In LDF file, Event triggered frames are not defined. */"))
                            strLDFH.Append(Environment.NewLine)
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                     "/* @type Lin_FrmEvntCollFlag | not defined. Because */"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* In LDF file, Event triggered frames are not defined. */"))
                            strLDFH.Append(Environment.NewLine)
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                         "/* @type Lin_EvntSchTblMaxEntry | not defined. Because */"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* In LDF file, Event triggered frames are not defined. */"))
                            strLDFH.Append(Environment.NewLine)
                        Else
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                                "/* @type Lin_EVNT_curr_frm_index | not defined. Because*/"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                       "/* In LDF file, Event triggered frames are not defined. */"))
                            strLDFH.Append(Environment.NewLine)
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* @type Lin_FrmEvntCollFlag | not defined. Because */"))
                            strLDFH.Append(String.Format("{0,75}", vbLf & _
                   "/* In LDF file, Event triggered frames are not defined. */"))
                            strLDFH.Append(Environment.NewLine)
                        End If
                    End If
                Else
                    ' With both LIN_EEVENT and LIN_ECERT off, all four names get placeholder
                    ' comments whatever the counts are, and the text points to the feature
                    ' switches rather than to the LDF content.
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                      "/* @type Lin_SprdcFrmId | not defined. */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* In ECU page LIN LLD Support, following supports may not be enabled */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                     "/* Certificate driver support or Event triggered/sporadic frame functionality.*/"))
                    strLDFH.Append(Environment.NewLine)
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                      "/* @type Lin_SprdcFrmFlag | not defined. */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* In ECU page LIN LLD Support, following supports may not be enabled */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                     "/* Certificate driver support or Event triggered/sporadic frame functionality.*/"))
                    strLDFH.Append(Environment.NewLine)
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                         "/* @type Lin_EVNT_curr_frm_index | not defined. */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* In ECU page LIN LLD Support, following supports may not be enabled */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                     "/* Certificate driver support or Event triggered/sporadic frame functionality.*/"))
                    strLDFH.Append(Environment.NewLine)
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* @type Lin_FrmEvntCollFlag | not defined. Because */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                    "/* In ECU page LIN LLD Support, following supports may not be enabled */"))
                    strLDFH.Append(String.Format("{0,75}", vbLf & _
                     "/* Certificate driver support or Event triggered/sporadic frame functionality.*/"))
                    strLDFH.Append(Environment.NewLine)

                    ' Lin_EvntSchTblMaxEntry is declared only under 2.1, so its placeholder is
                    ' also written only for that version.
                    If r.v.Item("LIN_Protocol_Version").Equals("2.1") Then
                        strLDFH.Append(String.Format("{0,75}", vbLf & _
                         "/* @type Lin_EvntSchTblMaxEntry | not defined. Because */"))
                        strLDFH.Append(String.Format("{0,75}", vbLf & _
                        "/* In ECU page LIN LLD Support, following supports may not be enabled */"))
                        strLDFH.Append(String.Format("{0,75}", vbLf & _
                "/* Certificate driver support or Event triggered/sporadic frame functionality.*/"))
                    End If
                End If
                ' Two platform line endings close the master block. They sit inside the master
                ' test, so a non-master node leaves the builder unchanged.
                strLDFH.Append(Environment.NewLine)
                strLDFH.Append(Environment.NewLine)
            End If

        End Sub

    End Class

End Namespace

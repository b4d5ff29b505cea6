' Keeps a LIN configuration form's Attributes page and schedule lists in step with the shared
' key-value store v, which the form takes from its owner on load. Keys are built by joining a
' prefix with a 1-based index, such as "LIN_Slave" & 2 & "_RspErr". Control handlers pass each
' change to the OnShowPage routines, and bBlockEvents stops the events raised while lists are
' cleared and refilled from re-entering them. Choosing a response error stores it on the selected
' slave, then derives a frame ID and bit location. The fault-state add and delete buttons update
' the list box, the stored string and the stored count together.
Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' For frame Frm, each entry of its FID list is matched to the frame that owns that FID. In
    ''' every schedule holding both that frame and Frm, Frm's "#"-wrapped name is removed once and
    ''' the schedule's frame count drops by one.
    ''' </summary>
    Public Sub ChangeUNCD2Evnt(ByVal Frm As Integer)
        Dim i2 As Integer
        Dim strFIDs As String
        Dim UnCdFrmNm As String
        Dim FIDList As Object
        Dim delimiter As String
        Dim i1 As Integer
        Dim t1 As Integer

        ' A zero FID count reads as False, so a frame with no FIDs changes nothing.
        If v("LIN_Frame" & Frm & "_FIDCnt") Then
            strFIDs = v("LIN_Frame" & Frm & "_FIDs")
            delimiter = ","
            FIDList = strFIDs.Split_Fn(delimiter)
            ' Entries are read from index 0 to FIDCnt-1, so the stored count must not exceed the
            ' number of entries in the FIDs string.
            For i1 = 0 To v("LIN_Frame" & Frm & "_FIDCnt") - 1
                For i2 = 1 To v("Frame_Cnt")
                    ' UnCdFrmNm is reset on every pass, so it is non-empty only when the loop
                    ' exits on a match.
                    UnCdFrmNm = ""
                    If v("LIN_Frame" & i2 & "_FID") = FIDList(i1) Then
                        UnCdFrmNm = v("LIN_Frame" & i2 & "_Name")
                        Exit For
                    End If
                Next

                For t1 = 1 To v("LIN_SCHCnt")
                    If v("LIN_SCH" & t1 & "_FCnt") Then
                        ' Schedule lists keep each name wrapped in "#", e.g. "#F1##F2#". Replacing
                        ' "#F1#" with "" leaves "#F2#", so the delimiters stay consistent.
                        ' An FID that matches no frame leaves UnCdFrmNm empty, and "##" would match
                        ' any schedule with two frames, so it removes nothing.
                        If UnCdFrmNm <> "" And InStr(v("LIN_SCH" & t1 & "_Frms"), "#" & v("LIN_Frame" & Frm & "_Name") & "#") <> 0 And InStr(v("LIN_SCH" & t1 & "_Frms"), "#" & UnCdFrmNm & "#") <> 0 Then
                            v("LIN_SCH" & t1 & "_Frms") = Replace(v("LIN_SCH" & t1 & "_Frms"), "#" & v("LIN_Frame" & Frm & "_Name") & "#", "")
                            v("LIN_SCH" & t1 & "_FCnt") = v("LIN_SCH" & t1 & "_FCnt") - 1
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' InStr returns the 1-based match position, or 0 when there is no match. Any non-zero result
    ''' counts as True, so the function reports whether any schedule lists the frame.
    ''' </summary>
    Public Function ChkEvntfrm(ByVal FrmName As String) As Boolean
        Dim u As Integer

        ChkEvntfrm = False
        For u = 1 To v("LIN_SCHCnt")
            If InStr(v("LIN_SCH" & u & "_Frms"), "#" & FrmName & "#") Then ChkEvntfrm = True : Exit For
        Next
    End Function
    ''' <summary>
    ''' Returns True as soon as any frame from 1 to Frame_Cnt names CR_Name as its collision
    ''' resolver. A frame count of zero gives False.
    ''' </summary>
    Public Function ChkIfCRNameExists(ByVal CR_Name As String) As Boolean
        Dim s1 As Integer

        ChkIfCRNameExists = False
        For s1 = 1 To v("Frame_Cnt")
            If v("LIN_Frame" & s1 & "_ClsnRslvr") = CR_Name Then
                ChkIfCRNameExists = True
                Exit For
            End If
        Next
    End Function


    ''' <summary>
    ''' Collects the runs of digits in sText, and any other character ends a run. For example,
    ''' "12,3a45" gives the runs "12", "3" and "45", stored as 12, 3 and 45. If the text has no
    ''' digits, tmp is never dimensioned and nothing is returned.
    ''' </summary>
    Public Function SplitArray(ByVal sText As String, ByVal delimiter As String)
        Dim sNum As String
        Dim tmp() As Integer
        Dim str As String
        Dim i3 As Integer
        Dim cou As Integer

        cou = 0
        For i3 = 1 To Len(sText)
            str = Mid(sText, i3, 1)
            If IsNumeric(str) = True Then
                sNum = sNum & str
            Else
                If Not sNum = "" Then
                    ReDim Preserve tmp(cou)
                    tmp(cou) = sNum
                    cou = cou + 1
                    sNum = ""
                End If
            End If
        Next

        ' A run at the very end of the text has no character after it to flush it, so it is added
        ' here.
        If IsNumeric(sNum) Then
            ReDim Preserve tmp(cou)
            tmp(cou) = sNum
        End If
        Return tmp
    End Function

#Region "page handles"

    Private Sub Signal_Combo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLssigsize.SelectedIndexChanged, cboLspub.SelectedIndexChanged
        With CType(sender, ComboBox)
            If bBlockEvents Then Exit Sub
            OnShowPageSignal(.Name, "Signal", .SelectedItem)
        End With
    End Sub
    ''' <summary>
    ''' Only the Enter key commits the text. The box then keeps focus with its text selected for the
    ''' next edit.
    ''' </summary>
    Private Sub Signal_TextBox_keyPres(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLssigOff.KeyPress, txtLsint.KeyPress, txtLssigname.KeyPress
        With CType(sender, TextBox)
            If bBlockEvents Then Exit Sub
            If e.KeyChar = vbCr Then
                OnShowPageSignal(.Name, "Signal", .Text)
                .Focus()
                .SelectAll()
            End If
        End With
    End Sub
    Private Sub Signal_lst_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLssub.SelectedIndexChanged, lstLssiglst.SelectedIndexChanged, lstLssub1.SelectedIndexChanged
        With CType(sender, ListBox)
            If bBlockEvents Then Exit Sub
            OnShowPageSignal(.Name, "Signal", .SelectedItem)
        End With
    End Sub
    Private Sub Signal_CheckBox_Onshow(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk0.CheckedChanged, chk1.CheckedChanged, chk10.CheckedChanged, chk11.CheckedChanged, chk12.CheckedChanged, chk13.CheckedChanged, chk14.CheckedChanged, chk15.CheckedChanged, chk9.CheckedChanged, chk8.CheckedChanged, chk7.CheckedChanged, chk6.CheckedChanged, chk5.CheckedChanged, chk4.CheckedChanged, chk3.CheckedChanged, chk2.CheckedChanged
        With CType(sender, CheckBox)
            If bBlockEvents Then Exit Sub
            OnShowPageSignal(.Name, "Signal", .Checked)
        End With
    End Sub
    ''' <summary>
    ''' Unchecking a radio button also raises CheckedChanged, so only the newly checked button is
    ''' passed on.
    ''' </summary>
    Private Sub Signal_Option_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optLssigS.CheckedChanged, optLssigBA.CheckedChanged
        With CType(sender, RadioButton)
            If bBlockEvents Or Not .Checked Then Exit Sub
            OnShowPageSignal(.Name, "Signal", .Checked)
        End With
    End Sub

    Private Sub LIN_Configuration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The owner must be a frmLinAppTool. Every v(...) access on this form reads or writes that
        ' owner's store.
        v = CType(Me.Owner, frmLinAppTool).pControl.r.v

        Call UpdateControls()
        ' Cleared only after UpdateControls has run, so user changes reach the OnShowPage routines
        ' from this point on.
        bBlockEvents = False

        OnShowPageGeneral("", "General", Nothing)
    End Sub
#End Region


#Region "OnShowPage"


    ''' <summary>
    ''' Stores the change that Controlname names, then rebuilds all four lists from v. It returns
    ''' True on success, and False after showing an error box.
    ''' </summary>
    Public Function OnShowPageAttributes(ByVal Controlname As String, ByVal PageName As String, ByVal vin As Object) As Boolean
        On Error GoTo ErrorHandler

        Dim SlvCntn As Integer
        Dim i1 As Integer
        Dim ResErrSig As String
        Const slaveNm As String = "LIN_Slave"
        Dim sReadBuffer As Object

        OnShowPageAttributes = False
        ' Clearing and refilling the lists below raises SelectedIndexChanged. The handlers skip
        ' those events while this flag is set.
        bBlockEvents = True

        If PageName = "Attributes" Then

            ' Slaves are stored 1-based while the list index is 0-based, so index 0 means
            ' LIN_Slave1. Without a node list, SlvCntn stays 0.
            If v("LIN_NodeList_EXIST") Then SlvCntn = v("LIST_ATT3_INDEX") + 1
            Select Case Controlname
                Case "lstSigLst"
                    v("LIST_ATT1_INDEX") = lstSigLst.SelectedIndex
                Case "cboRspErr"
                    v(slaveNm & v("LIST_ATT3_INDEX") + 1 & "_RspErr") = vin
                    ResErrSig = GetRespErrSigNameAndSetBitLocVar()
                    If ResErrSig <> "" Then Call SetRespErrFrmAndBitLoc(ResErrSig)

                    ' If no frame or bit location was found, the stored reference is reset to 0 so
                    ' that an earlier value does not linger.
                    If Not v("RespErrInfo") Then v("LIN_LIf0REF") = 0
                    If Not v("RespErrBitLocIsSet") Then v("LIN_LIf0REFbl") = 0

                Case "lstFltSt"
                    v("LIST_ATT2_INDEX") = lstFltSt.SelectedIndex
                Case "lstNodeLst"
                    v("LIST_ATT3_INDEX") = lstNodeLst.SelectedIndex
                    SlvCntn = v("LIST_ATT3_INDEX") + 1
                Case Else
            End Select

            With lstSigLst
                .Items.Clear()
                If v("LIN_SignalList_EXIST") Then
                    For i1 = 1 To v("LIN_SigCnt")
                        .Items.Add(v("LIN_Sig" & i1 & "_Name"))
                    Next
                    If .Items.Count <> 0 Then
                        ' A saved index past the end is clamped to the last item. For example,
                        ' with 3 items and a saved index of 5, the index becomes 2.
                        If .Items.Count <= v("LIST_ATT1_INDEX") Then v("LIST_ATT1_INDEX") = .Items.Count - 1
                        .SelectedIndex = v("LIST_ATT1_INDEX")
                    End If
                End If
            End With
            With cboRspErr
                .Items.Clear()
                ' The leading blank item lets the user pick no response error. A blank stored
                ' value matches it in the loop below.
                .Items.Add("")
                If v("LIN_SignalList_EXIST") Then
                    For i1 = 1 To v("LIN_SigCnt")
                        .Items.Add(v("LIN_Sig" & i1 & "_Name"))
                    Next
                    .SelectedIndex = 0
                    ' Item indexes run from 0 to SigCnt because of the blank item, and the last
                    ' item that matches wins.
                    For i1 = 0 To v("LIN_SigCnt")
                        If v(slaveNm & v("LIST_ATT3_INDEX") + 1 & "_RspErr") = .Items(i1) Then .SelectedIndex = i1
                    Next
                End If
            End With

            With lstFltSt
                .Items.Clear()
                If v("LIN_NodeList_EXIST") Then
                    If v(slaveNm & SlvCntn & "_FltStCnt") Then
                        ' The slave's fault states are kept as one string. Only the first FltStCnt
                        ' pieces after splitting are shown.
                        sReadBuffer = CStr(v(slaveNm & SlvCntn & "_FltSt")).SplitForHash()
                        For i1 = 0 To v(slaveNm & SlvCntn & "_FltStCnt") - 1
                            .Items.Add(sReadBuffer(i1))
                        Next
                        If .Items.Count <> 0 Then
                            If .Items.Count <= v("LIST_ATT2_INDEX") Then v("LIST_ATT2_INDEX") = .Items.Count - 1
                            .SelectedIndex = v("LIST_ATT2_INDEX")
                        End If
                    End If
                End If
            End With
            With btnFltStAdd
            End With
            With btnFltStDel
            End With
            With lstNodeLst
                .Items.Clear()
                If v("LIN_NodeList_EXIST") Then
                    ' The node list holds Node_Cnt-1 entries, named LIN_Slave1 onward.
                    For i1 = 1 To v("Node_Cnt") - 1
                        .Items.Add(v(slaveNm & i1 & "_Name"))
                    Next
                    If .Items.Count <> 0 Then
                        If .Items.Count <= v("LIST_ATT3_INDEX") Then v("LIST_ATT3_INDEX") = .Items.Count - 1
                        .SelectedIndex = v("LIST_ATT3_INDEX")
                    End If
                End If
            End With
        End If


        OnShowPageAttributes = True
        bBlockEvents = False
        Exit Function
ErrorHandler:
        ErrorBox("Error " & PageName, Err.Description, False)
        bBlockEvents = False
    End Function

    ''' <summary>
    ''' Finds the frame that carries the response-error signal and records its FID in LIN_LIf0REF.
    ''' When LIN_GEN_LDF is 2, the parsed LDF frames are searched by case-insensitive name and the
    ''' signal's bit offset is also taken. When it is 1, the "#"-wrapped frame signal strings in v
    ''' are searched case-sensitively and only the FID is set. For any other value, RespErrInfo
    ''' stays False.
    ''' </summary>
    Public Function SetRespErrFrmAndBitLoc(ByVal sRespErrSignal As String)
        Dim i2 As Integer
        Dim i3 As Integer
        With CType(Me.Owner, frmLinAppTool).pControl.Ldf

            v("RespErrInfo") = False
            If v("LIN_GEN_LDF") = 2 Then
                For i2 = 0 To .iFRMcnt - 1
                    For i3 = 0 To .Frames(i2).FScnt - 1
                        If LCase(.Frames(i2).Signals(i3)) = LCase(sRespErrSignal) Then
                            v("LIN_LIf0REF") = .Frames(i2).FID
                            v("LIN_LIf0REFbl") = .Frames(i2).SigOff(i3) 'Bit Location
                            v("RespErrInfo") = True
                            Exit Function
                        End If
                    Next
                Next

            Else
                If v("LIN_GEN_LDF") = 1 Then
                    For i2 = 1 To v("Frame_Cnt")
                        If InStr(v("LIN_Frame" & i2 & "_Signal"), "#" & sRespErrSignal & "#") Then
                            v("LIN_LIf0REF") = v("LIN_Frame" & i2 & "_FID")

                            v("RespErrInfo") = True
                            Exit For
                        End If
                    Next
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Looks up the slave whose name equals LIN_LIF0Nn and returns its response-error signal name.
    ''' It returns an empty value when there are no frames, no slave matches, or the slave has none.
    ''' </summary>
    Public Function GetRespErrSigNameAndSetBitLocVar() As String
        Dim i2 As Integer
        Dim slv As Integer
        Dim respErr As String

        v("RespErrBitLocIsSet") = False
        ' Cleared as well, so that a blank result leaves no frame reference from an earlier call.
        v("RespErrInfo") = False
        If v("Frame_Cnt") Then
            For slv = 1 To v("Node_Cnt") - 1
                If v("LIN_LIF0Nn") = v("LIN_Slave" & slv & "_Name") Then
                    respErr = v("LIN_Slave" & slv & "_RspErr")
                    If respErr <> "" Then
                        For i2 = 1 To v("LIN_SigCnt")
                            ' The loop does not exit, so the last signal with that name supplies
                            ' the offset.
                            If respErr = v("LIN_Sig" & i2 & "_Name") Then v("LIN_LIf0REFbl") = v("LIN_Sig" & i2 & "_Offset")
                        Next
                        ' This is set even when no signal name matched, in which case
                        ' LIN_LIf0REFbl keeps its earlier value.
                        v("RespErrBitLocIsSet") = True
                        Exit For
                    End If
                End If
            Next
        End If

        Return respErr
    End Function

    ''' <summary>
    ''' Handles the fault-state add and delete buttons for the selected slave. It returns True, or
    ''' returns False after showing an error box.
    ''' </summary>
    Public Function OnButtonClickOnPageAttributes(ByVal Controlname As String) As Boolean
        On Error GoTo ErrorHandler

        Dim SlvCntn As Integer
        Dim SlvSig As Integer
        Const slaveNm As String = "LIN_Slave"

        OnButtonClickOnPageAttributes = False

        Select Case Controlname
            Case "btnFltStAdd"

                If v("LIN_NodeList_EXIST") Then
                    SlvCntn = v("LIST_ATT3_INDEX") + 1
                    ' This assumes a signal is selected. An index of -1 raises an error that goes
                    ' to the error handler.
                    SlvSig = lstSigLst.SelectedIndex
                    ' A signal counts as present when its "#"-wrapped name occurs in the stored
                    ' fault-state string, so "Sig" is not found inside "#Signal1#".
                    If InStr(v(slaveNm & SlvCntn & "_FltSt"), "#" & lstSigLst.Items.Item(SlvSig) & "#") Then
                        USERMESSAGE("The signal already exist. Please enter a different signal.")
                    Else
                        With lstFltSt
                            .Items.Add(lstSigLst.Items.Item(SlvSig))
                            .SelectedIndex = .Items.Count - 1
                            v("LIST_ATT2_INDEX") = .Items.Count - 1
                        End With

                        ' UpdateNodeFltst is passed 1 when adding and 0 when deleting. The stored
                        ' count is adjusted after it runs.
                        UpdateNodeFltst(SlvCntn, SlvSig, 1)
                        v(slaveNm & SlvCntn & "_FltStCnt") = v(slaveNm & SlvCntn & "_FltStCnt") + 1
                    End If
                    btnFltStDel.Enabled = True
                End If
            Case "btnFltStDel"
                If lstFltSt.Items.Count <> 0 Then
                    SlvCntn = v("LIST_ATT3_INDEX") + 1
                    With lstFltSt
                        ' Here SlvSig is a position in lstFltSt, not in the signal list.
                        SlvSig = .SelectedIndex
                        .Items.Remove(.Items.Item(SlvSig))
                        UpdateNodeFltst(SlvCntn, SlvSig, 0)
                        If .Items.Count <> 0 Then
                            ' If the last item was removed, the new last item is selected. For
                            ' example, deleting index 2 of 3 leaves 2 items, so index 1 is
                            ' selected.
                            If .Items.Count <= SlvSig Then
                                .SelectedIndex = .Items.Count - 1
                            Else
                                .SelectedIndex = v("LIST_ATT2_INDEX")
                            End If
                            v("LIST_ATT2_INDEX") = .SelectedIndex
                        Else
                            ' With no fault states left, deleting is disabled until Add re-enables
                            ' it.
                            btnFltStDel.Enabled = False
                        End If
                    End With
                    v(slaveNm & SlvCntn & "_FltStCnt") = v(slaveNm & SlvCntn & "_FltStCnt") - 1
                End If
            Case Else
        End Select
        Return True

ErrorHandler:
        ErrorBox("Error " & Controlname, Err.Description, False)
        Exit Function
    End Function
#End Region

End Class
End Namespace

' Maintains the LIN signal table in the form's keyed store `v` and keeps frames and slave nodes
' consistent with it as signals are added, deleted, renamed or moved. Signals sit in contiguous
' slots `LIN_Sig1..LIN_SigN`, where slot p+1 matches list position p. Frames refer to a signal by
' a "#name#" entry in their `_Signal` string, by its offset in `_SigOff`, and through per-node
' `_Sub` counters. Handlers set `bBlockEvents` while they edit, so the list's selection handler
' stays quiet, and then redraw the page once. Deletion must detach the signal from frames and
' nodes while its slot still holds the name, then remove the list item, then shift the slots.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace LorreTec
Partial Public Class LIN_Configuration
	Inherits System.Windows.Forms.Form
	
	Private Sub btnLsiglsta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLsiglsta.Click
		
		Dim iLin As Integer
		Dim sSig As String
		
		' This is set before the `bBlockEvents` check, so it is set even when the click is
		' ignored.
		v("ECU_USE_Init") = 1
		
		If bBlockEvents Then Exit Sub
		bBlockEvents = True
		
		sSig = "LIN_Sig"
		
		' The cap is checked before the increment, so the count reaches at most 4096; after that
		' the add button is disabled.
		If Integer.Parse(v("LIN_SigCnt").ToString) < 4096 Then
			'Set new SignalID and Add Signal
			
			If lstLssiglst.Items.Count Then
				SigKey = GetHighestItemNumber(lstLssiglst) + 1
			Else
				' An empty list restarts numbering, so the new signal takes slot 1 and its key is
				' 1.
				SigKey = 1
				v("LIN_SigCnt") = 0
			End If
			v("LIN_SigCnt") = Integer.Parse(v("LIN_SigCnt").ToString) + 1
			
			lstLssiglst.Items.Add("Signal" & SigKey)
			' Selecting here while `bBlockEvents` is set makes the `SelectedIndexChanged` handler
			' return early; the page is redrawn once after the flag is cleared.
			lstLssiglst.SelectedIndex = lstLssiglst.Items.Count - 1
			
			' The new slot number equals the new count, so slots stay contiguous with list
			' positions.
			iLin = Integer.Parse(v("LIN_SigCnt").ToString)
			
			v("LIST_SIGNAL_INDEX") = lstLssiglst.Items.Count - 1
			
			'Set Default Values
			v(sSig & iLin & "_Name") = "Signal" & SigKey
			v(sSig & iLin & "_Type") = 0
			v(sSig & iLin & "_Offset") = 0
			v(sSig & iLin & "_Size") = 2
			v(sSig & iLin & "_ByteVal") = 0
			v(sSig & iLin & "_Pub") = v("LIN_Slave0_Name")
			v("LIN_SignalList_EXIST") = 1
			btnLsiglstd.Enabled = True
		Else
			USERMESSAGE("Only 4096 signals are allowed in a LIN cluster.")
			btnLsiglsta.Enabled = False
		End If
		
		bBlockEvents = False
		OnShowPageSignal("", "Signal", Nothing)
		
	End Sub
	
	Private Sub btnLsiglstd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLsiglstd.Click
		Dim List_SigIndex As Integer 'List Box ID
		Dim iLin As Integer
		Dim SignalName As String
		
		v("ECU_USE_Init") = 1
		
		If bBlockEvents Then Exit Sub
		bBlockEvents = True
		
		' Only the existence flag is tested, not whether anything is selected.
		If Integer.Parse(v("LIN_SignalList_EXIST").ToString) Then
			
			List_SigIndex = lstLssiglst.SelectedIndex
			
			SignalName = (lstLssiglst.Items.Item(lstLssiglst.SelectedIndex).ToString)
			
			' Frames are detached first because `UpdateFrmSigVars` finds the signal's slot by
			' name. Passing 100, which is 64 or more, makes it use the stored offset.
			For iLin = 1 To Integer.Parse(v("Frame_Cnt").ToString)
				If v("LIN_Frame" & iLin & "_Signal").ToString.IndexOf("#" & SignalName & "#") <> -1 Then
					UpdateFrmSigVars(SignalName, iLin, 100)
				End If
			Next
			
			If IsThisCurrRespErrSig(SignalName) Then
				v("LIN_LIf0REFbl") = 0
			End If
			
			For iLin = 1 To Integer.Parse(v("Node_Cnt").ToString) - 1
				If v("LIN_Slave" & iLin & "_FltSt").ToString.IndexOf("#" & SignalName & "#") <> -1 Then
					' `DeleteNodeFltSt` reads the name from slot `List_SigIndex + 1` and sweeps
					' every slave itself, so it must run before `RemoveSignal` shifts the slots.
					DeleteNodeFltSt(List_SigIndex, "#")
				End If
				If v("LIN_Slave" & iLin & "_RspErr").ToString = SignalName Then
					v("LIN_Slave" & iLin & "_RspErr") = ""
				End If
			Next
			
			' The item leaves the list before `RemoveSignal`, which treats the list count as the
			' last slot still in use.
			lstLssiglst.Items.Remove((lstLssiglst.Items.Item(List_SigIndex).ToString))
			RemoveSignal(List_SigIndex + 1)
			v("LIN_SigCnt") = Integer.Parse(v("LIN_SigCnt").ToString) - 1
			If lstLssiglst.Items.Count Then
				' If a later item moved up into the freed position, the stored index is
				' reselected; otherwise the new last item is selected.
				If lstLssiglst.Items.Count > List_SigIndex Then
					lstLssiglst.SelectedIndex = Integer.Parse(v("LIST_SIGNAL_INDEX").ToString)
				Else
					lstLssiglst.SelectedIndex = lstLssiglst.Items.Count - 1
				End If
				
				v("LIST_SIGNAL_INDEX") = lstLssiglst.SelectedIndex
			Else
				v("LIN_SignalList_EXIST") = 0
				v("LIST_SIGNAL_INDEX") = 0
			End If
		Else
			USERMESSAGE("There are no signals configured.")
		End If
		
		bBlockEvents = False
		OnShowPageSignal("", "Signal", Nothing)
		
	End Sub
	Public Sub CallUpdateFrmSigVars(ByVal SigName As String)
		Dim i As Integer
		
		For i = 1 To Integer.Parse(v("Frame_Cnt").ToString)
			If v("LIN_Frame" & i & "_Signal").ToString.IndexOf("#" & SigName & "#") <> -1 Then
				UpdateFrmSigVars(SigName, i, 100)
			End If
		Next
		'Update the SigOff list for the affected frames
	End Sub
	''' <summary>
	''' Removes one signal from frame `Index`. It decrements the frame's node counters for each node
	''' flagged in the signal's `_Sub` entries, drops "#name#" from `_Signal` and the offset from
	''' `_SigOff`, and lowers `_SigCnt`. For example, `_Signal` "#A##B#" with name B becomes "#A#".
	''' </summary>
	Public Sub UpdateFrmSigVars(ByVal SignalName As String, ByVal Index As Integer, ByVal OldOffset As Integer)
		Dim i As Integer
		Dim j As Integer
		Dim OrigSigOff As Integer
		
		OrigSigOff = 0
		For j = 1 To Integer.Parse(v("LIN_SigCnt").ToString)
			If v("LIN_Sig" & j & "_Name").ToString = SignalName Then
				OrigSigOff = Integer.Parse(v("LIN_Sig" & j & "_Offset").ToString)
				' An `OldOffset` below 64 is taken as the offset the frame was built with; 64 or
				' more falls back to the stored offset.
				If OldOffset < 64 Then OrigSigOff = OldOffset
				For i = 0 To 15
					If v("LIN_Sig" & j & "_Sub" & i) <> 0 Then
						v("LIN_Frame" & Index & "_Sub" & i) = Integer.Parse(v("LIN_Frame" & Index & "_Sub" & i).ToString) - 1
					End If
				Next
			End If
		Next
		
		v("LIN_Frame" & Index & "_Signal") = v("LIN_Frame" & Index & "_Signal").ToString.Replace("#" & SignalName & "#", "")
		v("LIN_Frame" & Index & "_SigOff") = v("LIN_Frame" & Index & "_SigOff").ToString.Replace("#" & OrigSigOff & "#", "")
		v("LIN_Frame" & Index & "_SigCnt") = Integer.Parse(v("LIN_Frame" & Index & "_SigCnt").ToString) - 1
	End Sub
	
	''' <summary>
	''' Returns True only when there are frames and the slave whose name equals `LIN_LIF0Nn` has
	''' this signal as its response-error signal. The `GoTo` skips the rest of the loop once the
	''' result is set.
	''' </summary>
	Public Function IsThisCurrRespErrSig(ByVal sSigName As String) As Boolean
		
		Dim i As Integer
		Dim sRspErr As String
		
		IsThisCurrRespErrSig = False
		If Integer.Parse(v("Frame_Cnt").ToString) Then
			For i = 1 To Integer.Parse(v("Node_Cnt").ToString) - 1
				If v("LIN_LIF0Nn").ToString = v("LIN_Slave" & i & "_Name").ToString Then
					sRspErr = v("LIN_Slave" & i & "_RspErr").ToString
					If sRspErr <> "" And sRspErr = sSigName Then
						IsThisCurrRespErrSig = True
						GoTo OvrIsThisCurrRespErrSig
					End If
				End If
			Next
		End If
OvrIsThisCurrRespErrSig:
	End Function
	
	Public Sub DeleteNodeFltSt(ByVal Frm As Integer, ByVal key As String)
		Dim nd As Integer
		' Frm is the zero-based signal list position; the signal's name must still be in v.
		Dim sName As String = key & v("LIN_Sig" & (Frm + 1) & "_Name") & key
		' `Option Strict Off` lets these `v` values be used directly in the loop bound and in
		' arithmetic.
		For nd = 1 To v("Node_Cnt") - 1
			If InStr(v("LIN_Slave" & nd & "_FltSt"), sName) Then
				v("LIN_Slave" & nd & "_FltSt") = Replace(v("LIN_Slave" & nd & "_FltSt"), sName, "")
				v("LIN_Slave" & nd & "_FltStCnt") = v("LIN_Slave" & nd & "_FltStCnt") - 1
			End If
		Next
	End Sub
	
	''' <summary>
	''' `iSig` is 1-based. For example, with three signals, deleting slot 2 leaves two list items,
	''' so the loop copies slot 3 into 2 and the last block clears slot 3.
	''' </summary>
	Public Sub RemoveSignal(ByVal iSig As Integer)
		
		
		Dim i, j As Integer
		Dim NumItems As Integer
		
		NumItems = lstLssiglst.Items.Count
		
		'move all items that display below the removed item up one place on the list
		For i = iSig To NumItems
			v("LIN_Sig" & i & "_Name") = v("LIN_Sig" & i + 1 & "_Name")
			v("LIN_Sig" & i & "_Type") = v("LIN_Sig" & i + 1 & "_Type")
			v("LIN_Sig" & i & "_Offset") = v("LIN_Sig" & i + 1 & "_Offset")
			v("LIN_Sig" & i & "_Size") = v("LIN_Sig" & i + 1 & "_Size")
			v("LIN_Sig" & i & "_ByteVal") = v("LIN_Sig" & i + 1 & "_ByteVal")
			v("LIN_Sig" & i & "_Pub") = v("LIN_Sig" & i + 1 & "_Pub")
			
			For j = 0 To 15
				v("LIN_Sig" & i & "_Sub" & j) = v("LIN_Sig" & i + 1 & "_Sub" & j)
			Next
		Next
		
		'New last item needs to be initialized
		v("LIN_Sig" & lstLssiglst.Items.Count + 1 & "_Name") = ""
		v("LIN_Sig" & lstLssiglst.Items.Count + 1 & "_Type") = 0
		v("LIN_Sig" & lstLssiglst.Items.Count + 1 & "_Offset") = 0
		v("LIN_Sig" & lstLssiglst.Items.Count + 1 & "_Size") = 0
		v("LIN_Sig" & lstLssiglst.Items.Count + 1 & "_ByteVal") = 0
		v("LIN_Sig" & lstLssiglst.Items.Count + 1 & "_Pub") = ""
		For j = 0 To 15
			v("LIN_Sig" & lstLssiglst.Items.Count + 1 & "_Sub" & j) = 0
		Next
	End Sub
	
	Private Sub lstLssiglst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If bBlockEvents Then Exit Sub
		
		' The selected text is passed so the page shows that signal's fields.
		OnShowPageSignal("lstLssiglst", "Signal", lstLssiglst.SelectedItem)
	End Sub
	
	''' <summary>
	''' A signal counts as used only if some frame's `_Signal` string contains its "#name#" entry.
	''' </summary>
	Public Function ChkifSigExistinFrm(ByVal SigName As String) As Boolean
		Dim iLin As Integer
		
		ChkifSigExistinFrm = False
		For iLin = 1 To Integer.Parse(v("Frame_Cnt").ToString)
			If v("LIN_Frame" & iLin & "_Signal").ToString.IndexOf("#" & SigName & "#") <> -1 Then
				ChkifSigExistinFrm = True
				Exit Function
			End If
		Next
	End Function
	''' <summary>
	''' Only frame `_Signal` strings are renamed; slave `_FltSt` and `_RspErr` entries are left as
	''' they are.
	''' </summary>
	Public Sub UpdateChangedSigName(ByVal OldName As String, ByVal NewName As String)
		Dim iLin As Integer
		
		For iLin = 1 To Integer.Parse(v("Frame_Cnt").ToString)
			If v("LIN_Frame" & iLin & "_Signal").ToString.IndexOf("#" & OldName & "#") <> -1 Then
				v("LIN_Frame" & iLin & "_Signal") = v("LIN_Frame" & iLin & "_Signal").ToString.Replace("#" & OldName & "#", "#" & NewName & "#")
			End If
		Next
	End Sub
	''' <summary>
	''' For each frame carrying the signal, this keeps the signal in place with its new offset when
	''' it fits and overlaps nothing. Otherwise `UpdateFrmSigVars` removes it from that frame using
	''' `OldOffset`.
	''' </summary>
	Public Sub ChkIfNewOffsetSizeOk(ByVal SignalName As String, ByVal SignalIndex As Integer, ByVal SigOffset As Integer, ByVal SigSize As Integer, ByVal OldOffset As Integer)
		Dim iFrm As Integer
		
		
		Dim jj As Integer
		Dim kk As Integer
		Dim TmpSigNames As String
		Dim TmpSigName As String
		
		Dim Ov As Boolean
		Dim OverlapCnt As Integer
		Dim TmpSigCnt As Integer
		
		Dim TmpOffset As Integer
		Dim TmpSize As Integer
		Dim TmpSigList() As String
		
		' The signal fits when its last bit is at or below `(_Size + 1) * 8 - 1`. For example,
		' with `_Size` 1 the frame holds bits 0 to 15, so offset 10 with size 8 ends at 17 and is
		' dropped.
		For iFrm = 1 To Integer.Parse(v("Frame_Cnt").ToString)
			If v("LIN_Frame" & iFrm & "_Signal").ToString.IndexOf("#" & SignalName & "#") <> -1 Then
				'check if this frame fits size
				
				If SigOffset + SigSize - 1 <= (Integer.Parse(v("LIN_Frame" & iFrm & "_Size").ToString) + 1) * 8 - 1 Then
					'check if it collides with other sigs in frm->LIN_frame().sigcnt=sigcnt-1
					TmpSigNames = v("LIN_Frame" & iFrm & "_Signal").ToString.Replace("#" & SignalName & "#", "")
					' This is the count without the signal being moved; it bounds the walk over
					' the split names.
					TmpSigCnt = Integer.Parse(v("LIN_Frame" & iFrm & "_SigCnt").ToString) - 1
					Ov = False
					OverlapCnt = TmpSigCnt
					If TmpSigNames <> "" Then
						TmpSigList = Extension.SplitForHash(TmpSigNames)
						For jj = 0 To TmpSigCnt - 1
							TmpSigName = TmpSigList(jj)
							' A listed name with no matching slot never decrements `OverlapCnt`,
							' so the moved signal is then treated as overlapping. For example, a
							' new range 8..15 against another signal at 0..7 is disjoint, because
							' 8 is greater than 7.
							For kk = 1 To Integer.Parse(v("LIN_SigCnt").ToString)
								If v("LIN_Sig" & kk & "_Name").ToString = TmpSigName Then
									TmpOffset = Integer.Parse(v("LIN_Sig" & kk & "_Offset").ToString)
									TmpSize = Integer.Parse(v("LIN_Sig" & kk & "_Size").ToString)
									' `Ov` catches another signal starting at exactly the same
									' bit, whatever the range test finds.
									If TmpOffset = SigOffset Then Ov = True
									' OverlapCnt starts at the number of other signals and drops by
									' one for each that lies wholly before or after the new range,
									' so it reaches 0 only when nothing overlaps.
									If SigOffset + SigSize - 1 < TmpOffset Or SigOffset > TmpOffset + TmpSize - 1 Then OverlapCnt = OverlapCnt - 1
								End If
							Next
						Next
					Else
						OverlapCnt = 0
					End If
					If Not Ov And OverlapCnt = 0 Then
						'change the sigoff of the Frm->LIN_Sigoff=Repare or create a new
						If v("LIN_Frame" & iFrm & "_SigOff").ToString.IndexOf("#" & OldOffset & "#") <> -1 Then
							' The old offset entry is removed and the new one is appended at the
							' end. If "#OldOffset#" is absent, `_SigOff` stays unchanged.
							v("LIN_Frame" & iFrm & "_SigOff") = v("LIN_Frame" & iFrm & "_SigOff").ToString.Replace("#" & OldOffset & "#", "")
							v("LIN_Frame" & iFrm & "_SigOff") = v("LIN_Frame" & iFrm & "_SigOff").ToString & "#" & SigOffset & "#"
						End If
					Else
						UpdateFrmSigVars(SignalName, iFrm, OldOffset)
					End If
				Else
					UpdateFrmSigVars(SignalName, iFrm, OldOffset)
				End If
			End If
		Next
	End Sub
	''' <summary>
	''' Frame `_Sub` counters count the frame's signals that node `SubIndex` is flagged on. Toggling
	''' the flag moves that count by one in every frame carrying the signal.
	''' </summary>
	Public Sub CallUpdateFrmSigSubscibers(ByVal SigName As String, ByVal SubIndex As Integer, ByVal SubValue As Integer)
		Dim iFrmIndex As Integer
		For iFrmIndex = 1 To Integer.Parse(v("Frame_Cnt").ToString)
			If v("LIN_Frame" & iFrmIndex & "_Signal").ToString.IndexOf("#" & SigName & "#") <> -1 Then
				If SubValue Then
					v("LIN_Frame" & iFrmIndex & "_Sub" & SubIndex) = Integer.Parse(v("LIN_Frame" & iFrmIndex & "_Sub" & SubIndex).ToString) + 1
				Else
					v("LIN_Frame" & iFrmIndex & "_Sub" & SubIndex) = Integer.Parse(v("LIN_Frame" & iFrmIndex & "_Sub" & SubIndex).ToString) - 1
				End If
			End If
		Next
	End Sub
	
	''' <summary>
	''' All four frame-page buttons share this handler; the control name, read late-bound, tells
	''' `OnButtonClickOnPageFrame` which action to run.
	''' </summary>
	Private Sub btnFrm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSignalDel.Click, btnSignalAdd.Click, btnFrmDel.Click, btnFrmAdd.Click
		
		If bBlockEvents Then Exit Sub
		bBlockEvents = True
		OnButtonClickOnPageFrame(sender.name)
		bBlockEvents = False
		OnShowPageFrame("", "Frame", Nothing)
	End Sub
	
	''' <summary>
	''' Fills `lstSignal` with every signal whose publisher matches frame `Index`'s publisher.
	''' </summary>
	Public Function UpdateLstSignal(ByRef Index As Short) As Object
		Dim i As Short
		Dim FramePrefix As String
		FramePrefix = "LIN_Frame"
		With lstSignal
			.Items.Clear()
			
			If v("LIN_SignalList_EXIST") Then
				For i = 1 To v("LIN_SigCnt")
					If v(FramePrefix & Index & "_Pub") = v("LIN_Sig" & i & "_Pub") Then .Items.Add(v("LIN_Sig" & i & "_Name"))
				Next
				If v("LIN_FrameList_EXIST") Then
					If .Items.Count Then
						' The stored index is clamped to the last item. For example, with 3 items
						' and a stored index of 5, it becomes 2 before selection.
						If .Items.Count <= v("List_FrameSignal_Index") Then
							v("List_FrameSignal_Index") = .Items.Count - 1
						End If
						.SelectedIndex = v("List_FrameSignal_Index")
					End If
				End If
			End If
		End With
	End Function
End Class
End Namespace

' Writes fixed pieces of a C header into a shared StringBuilder and derives sizes and counts from
' the parsed LDF data held in cLDF. The Print routines only append text. Some of them choose their
' output from project settings read through r.v, and one chooses it from a maximum that
' GetEventSprCount computes. The count helpers scan the cLDF schedules, frames and nodes.
' GetEventSprCount returns its results through ByRef accumulators. GetTotalBufferSize needs a node
' index, which FindActiveNode can supply.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace LorreTec
	Partial Public Class CodeGeneration
		' Declaration of Functions
		Private Shared Sub PrintLIN_EVNT_FRM_INFO(ByVal r As ProjectData, ByVal strLDFH As System.Text.StringBuilder, ByVal iEvtSPRDCntMax As Integer)
			' Every fragment starts with vbLf, so "{0,75}" left-pads shorter strings with spaces
			' that land before the line break. They become trailing spaces on the previous output
			' line and do not indent the new one. Strings of 75 characters or more are appended
			' unchanged.
			strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & "@struct LIN_EVNT_FRM_INFO |"))
			strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "Provide the event triggered frames details. This information used in case of collisions."))
			strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "Master set the collision flag in corresponding slot when collision occurs,"))
			strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "in the following slots associated unconditional frames are published by"))
			strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "master until all associated unconditional frames are published."))
			strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "At the end master reset the collision flag.*/"))
			strLDFH.Append(Environment.NewLine)
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "typedef struct"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "{"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8 frm_id;                /*@field Event triggered frame ID.*/"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8 max_num_of_uncd_frms;  /*@field Number of unconditional frames are associated with this"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "event triggered frame*/"))
			' When no event triggered frame lists any associated frame, the maximum from
			' GetEventSprCount is 0. In that case a one-element array keeps the field declarable
			' instead of sizing it by the configuration macro.
			If (iEvtSPRDCntMax > 0) Then
				strLDFH.Append(String.Format("{0,100}", vbLf & vbTab & vbTab & "uint8 asctd_uncd_frm_ids[LIN_SYS_CFG_MAX_FRM_PER_EVNT_FRM];"))
				strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "/*@field Unconditional frame IDs associated with this"))
				strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "event triggered frame.*/"))

				' The slot time array is emitted only when the protocol version setting equals
				' "2.1". For any other version the struct lacks this field.
				If (r.v("LIN_Protocol_Version").Equals("2.1")) Then
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8 asctd_uncd_frm_slot_time[LIN_SYS_CFG_MAX_FRM_PER_EVNT_FRM];"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "/*@field Timeout for Unconditional frames associated with this"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "event triggered frame.*/"))
				End If
			Else
				strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8 asctd_uncd_frm_ids[1]; /*@field Unconditional frame IDs associated with this"))
				strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "event triggered frame.*/"))
				strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "/* In LDF file, Event triggered frames not configured with UNCD frames. */"))
			End If

			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "}LIN_EVNT_FRM_INFO;"))

			strLDFH.Append(Environment.NewLine)
		End Sub

		''' <summary>
		''' The output is fixed and does not depend on project data. The enum values 0, 1 and 2 are
		''' written literally.
		''' </summary>
		Private Shared Sub PrintLIN_FRM_TYPE(ByVal strLDFH As System.Text.StringBuilder)
			strLDFH.Append(Environment.NewLine)
			strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & "@enum LIN_FRM_TYPE |"))
			strLDFH.Append(Environment.NewLine)
			strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "Defines the type of LIN frame.*/"))
			strLDFH.Append(Environment.NewLine)
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "typedef enum"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "{"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "LIN_FRM_UNCD  = 0,         /*@enum Unconditional frame*/"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "LIN_FRM_EVNT  = 1,         /*@enum Event triggered frame.*/"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "LIN_FRM_SPRDC = 2          /*@enum Sporadic frame.*/"))
			strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "}LIN_FRM_TYPE;"))

			strLDFH.Append(Environment.NewLine)
		End Sub

		Private Shared Sub PrintDynamicPrototype(ByVal r As ProjectData, ByVal strLDFH As System.Text.StringBuilder)
			' Nothing at all is appended unless LIN_SigProto converts to True. CBool throws if the
			' stored value cannot be converted to Boolean.
			If CBool(r.v("LIN_SigProto")) Then

				' The double negation reduces to this: the struct and extern are emitted when
				' LIN_ERDWR or LIN_ECERT is True. Only when both are False is the explanatory
				' comment written instead.
				If Not (Not CBool(r.v("LIN_ERDWR")) AndAlso Not CBool(r.v("LIN_ECERT"))) Then
					strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & "@struct LIN_SYS_SIG_INFO |"))
					strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "Includes the signal information such as signal name, associated frame, signal size in bits"))
					strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "and offset location.Sinal read and write APIs will use this information.*/"))
					strLDFH.Append(Environment.NewLine)
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "typedef struct"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "{"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "l_signal_handle name;           /*@field Signal name*/"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8         asctd_frame_num;   /*@field Frame number to which the signal is associated.*/"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8         size_bits;         /*@field Signal size in terms of bits.*/"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & "uint8         offset;            /*@field Offset location of signal in associated frame,"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "offset value starts with 0 (zero) value.*/"))
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "}LIN_SYS_SIG_INFO;"))
					strLDFH.Append(Environment.NewLine)
					' The array is sized by LIN_SYS_CFG_NUM_OF_SIGS, which this routine does not
					' define. The code including the header must have that macro available.
					strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "extern LIN_SYS_SIG_INFO Lin_SignalDefinition[LIN_SYS_CFG_NUM_OF_SIGS];"))
				Else
					strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & " extern LIN_SYS_SIG_INFO Lin_SignalDefinition[] not defined, Because"))
					strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & " In ECU page LIN LLD Support, Certificate driver support or */"))
					strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & " Signal read/write functionality support not enabled.*/"))
				End If

				strLDFH.Append(Environment.NewLine)


			End If

		End Sub

		''' <summary>
		''' Every ByRef parameter is an accumulator: counts and the buffer total only grow, and
		''' maxima only rise. The caller must pass zero or a deliberate baseline. For example,
		''' schedules with 3, 7 and 5 entries raise iSchCntMax from 0 to 7.
		''' </summary>
		Private Shared Sub GetEventSprCount(ByRef iEvtSPRDTrCount As Integer, ByRef iEvtSPRDCntMax As Integer, ByRef iTotFrmLen As Integer, ByRef iSprCount As Integer, ByRef iSchCntMax As Integer)
			Dim j As Integer

			' Loops to fetch maximum number of entries in schedule table
			For j = 0 To cLDF.iSCHcnt - 1
				If (iSchCntMax < cLDF.Schedules(j).SFcnt) Then
					iSchCntMax = cLDF.Schedules(j).SFcnt
				End If
			Next

			' Loops to store TOTAL no of Event triggered Frames, TOTAL buffer size
			For j = 0 To cLDF.iFRMcnt - 1
				' Type matching is case-sensitive. An "EVNT" frame is counted and raises
				' iEvtSPRDCntMax, while a "SPRDC" frame only raises iSprCount. For example, EVNT
				' frames with EVNcnt 2 and 4 plus a SPRDC frame with 3 give a count of 2, a
				' maximum of 4 and iSprCount 3.
				If (cLDF.Frames(j).Type.Equals("EVNT")) Then

					iEvtSPRDTrCount += 1
					If (iEvtSPRDCntMax < cLDF.Frames(j).EVNcnt) Then
						iEvtSPRDCntMax = cLDF.Frames(j).EVNcnt
					End If
				Else
					If (cLDF.Frames(j).Type.Equals("SPRDC")) Then
						If (iSprCount < cLDF.Frames(j).EVNcnt) Then

							iSprCount = cLDF.Frames(j).EVNcnt
						End If
					End If
				End If
				' This check stands apart from the chain above. Only "UNCD" frames add their Size
				' to iTotFrmLen, and other types add nothing.
				If (cLDF.Frames(j).Type.Equals("UNCD")) Then
					iTotFrmLen += cLDF.Frames(j).Size
				End If
			Next
		End Sub

		''' <summary>
		''' Sums the Size of each unconditional frame that the given node publishes or subscribes
		''' to. It returns 0 for any protocol version other than "2.1". A node publishing an 8-byte
		''' frame and subscribing to a 4-byte one gets 12. A frame that is both published and
		''' subscribed by the node is counted once.
		''' </summary>
		Private Shared Function GetTotalBufferSize(ByVal r As ProjectData, ByVal nodeIndex As Integer) As Integer
			Dim i As Integer
			Dim j As Integer
			Dim iBufferSize As Integer = 0
			Dim bIsSuscriberOfFrame As Boolean = False
			If (r.v("LIN_Protocol_Version").Equals("2.1")) Then
				For i = 0 To cLDF.iFRMcnt - 1
					' The flag is reset for each frame, so a subscription to an earlier frame
					' cannot count a later one.
					bIsSuscriberOfFrame = False
					If (cLDF.Frames(i).Type.Equals("UNCD")) Then
						For j = 0 To cLDF.Frames(i).Scnt - 1
							' Names are compared case-sensitively here, unlike the lowercased
							' match in FindActiveNode.
							If (cLDF.Frames(i).Subs(j).Equals(cLDF.Nodes(nodeIndex).Name)) Then
								bIsSuscriberOfFrame = True
							End If
						Next
						If (cLDF.Frames(i).Pub.Equals(cLDF.Nodes(nodeIndex).Name) OrElse bIsSuscriberOfFrame) Then
							iBufferSize = iBufferSize + cLDF.Frames(i).Size
						End If
					End If
				Next i
			End If
			Return iBufferSize
		End Function

		''' <summary>
		''' Returns the index of the first node whose name matches LIN_LIf0Nn, ignoring case. If no
		''' node matches, the incoming nodeIndex comes back unchanged, so the caller's argument acts
		''' as the default. The parameter is ByVal, so the caller's variable is not modified.
		''' </summary>
		Private Shared Function FindActiveNode(ByVal r As ProjectData, ByVal nodeIndex As Integer) As Integer
			Dim i As Integer
			For i = 0 To cLDF.iNODcnt - 1
				If (cLDF.Nodes(i).Name.ToLower().Equals(r.v("LIN_LIf0Nn").ToString().ToLower())) Then
					nodeIndex = i
					Exit For
				End If
			Next
			Return nodeIndex
		End Function
	End Class
End Namespace

' Edits and redisplays the slave-node part of a LIN configuration kept in a shared keyed
' collection v, fetched from the owner form's pControl.r.v. Each node's values sit under keys
' built from "LIN_Slave", a 1-based node number and a field suffix. Node_Cnt holds the slave count
' plus one, and LIST_NODE_INDEX holds the selected list row. OnShowPageNode writes one control's
' value into v and then rebuilds every Node-page control from v; the add button appends a slave
' with defaults and calls it to refresh. The bBlockEvents flag is raised around these updates so
' that handlers checking it ignore events fired meanwhile.
Namespace LorreTec
Partial Public Class LIN_Configuration
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Controlname picks which field vin updates, and an empty Controlname (as the tab change and
	''' add button pass) only refreshes. Nothing happens unless PageName is "Node".
	''' </summary>
	Public Sub OnShowPageNode(ByVal Controlname As String, ByVal PageName As String, ByVal vin As Object)
		' v is re-read from the owner on every call, so Owner must be a frmLinAppTool or the
		' DirectCast throws.
		v = DirectCast(Owner, frmLinAppTool).pControl.r.v
		bBlockEvents = True

		If (Not v Is Nothing) Then
			Dim Nodes As String = "LIN_Slave"
			Dim i As Integer
		
			If PageName = "Node" Then
				' Maps the list row to the 1-based node number, so row 0 edits LIN_Slave1 keys.
				ListNodeKey = lstLnslvs.SelectedIndex + 1
				Select Case Controlname
					Case "lstLnslvs"
						v("LIST_NODE_INDEX") = lstLnslvs.SelectedIndex
						
					Case "txtLnode"
						vin = vin.ToString.Trim()
						If vin.ToString <> "" Then
							' A rename is refused when CheckListNames returns True for it or when
							' it equals "linmaster" in any letter case.
							If ((CheckListNames(lstLnslvs, vin.ToString) = False) And (vin.ToString.ToLower() <> "linmaster")) Then
								Dim oldstring As String = v(Nodes & ListNodeKey & "_Name").ToString
								v(Nodes & ListNodeKey & "_Name") = vin.ToString
								' LIN_LIf0Nn follows the rename when it held the old name.
								If v("LIN_LIf0Nn").ToString = oldstring Then v("LIN_LIf0Nn") = vin.ToString
								' Signals and frames this node publishes follow the rename too.
								For i = 1 To Int32.Parse(v("LIN_SigCnt").ToString)
									If v("LIN_Sig" & i & "_Pub") = oldstring Then v("LIN_Sig" & i & "_Pub") = vin.ToString
								Next
								For i = 1 To Int32.Parse(v("Frame_Cnt").ToString)
									If v("LIN_Frame" & i & "_Pub") = oldstring Then v("LIN_Frame" & i & "_Pub") = vin.ToString
								Next
							Else
								USERMESSAGE("Name already exists for other node. Enter a different name.")
							End If
						Else
							USERMESSAGE(NAME_WHITESPACE)
						End If
						
					Case "txtLrmrk"
						v(Nodes & ListNodeKey & "_Rmrk") = vin.ToString.Trim()
						
					Case "cboLPver1"
						v(Nodes & ListNodeKey & "_Protocol_Version") = vin.ToString
						
					Case "txtLsid"
						' i is preloaded with the stored value, but Int32.TryParse sets i to 0
						' when parsing fails, so non-numeric text stores 0.
						i = Int32.Parse(v(Nodes & ListNodeKey & "_SID").ToString)
						Int32.TryParse(vin.ToString(), i)
						v(Nodes & ListNodeKey & "_SID") = i
						
					Case "txtLfid"
						i = Int32.Parse(v(Nodes & ListNodeKey & "_FID").ToString)
						Int32.TryParse(vin.ToString(), i)
						v(Nodes & ListNodeKey & "_FID") = i
						
					Case "txtLvid"
						i = Int32.Parse(v(Nodes & ListNodeKey & "_VID").ToString)
						Int32.TryParse(vin.ToString(), i)
						v(Nodes & ListNodeKey & "_VID") = i
						
					Case "txtLnad"
						' The allowed NAD range is 1 to 125 under cluster protocol 2.1 and 1 to
						' 126 otherwise, and an address already held by any slave is refused.
						' Non-numeric input is ignored without a message; for example, 126 under
						' 2.1 is rejected, while under 2.0 it is stored if free.
						If v("LIN_Protocol_Version").ToString = "2.1" Then
							If Int32.TryParse(vin.ToString.Trim(), i) Then
								If i >= 1 And i <= 125 Then
									If Not (ChkIfNodeAddrExist(i)) Then
										v(Nodes & ListNodeKey & "_NAD") = i.ToString
									Else 
										USERMESSAGE("The Node Address already exist, Enter a different Address") 
									End If
								Else 
									USERMESSAGE("The Node Address must be 1 to 125") 
								End If 
							End If
						Else
							If Int32.TryParse(vin.ToString.Trim(), i) Then
								If i >= 1 And i <= 126 Then
									If Not (ChkIfNodeAddrExist(i)) Then
										v(Nodes & ListNodeKey & "_NAD") = i.ToString
									Else 
										USERMESSAGE("The Node Address already exist, Enter a different Address") 
									End If
								Else 
									USERMESSAGE("The Node Address must be 1 to 126") 
								End If 
							End If
						End If
						
					Case "txtLp2min"
						If vin.ToString.Trim() = "" Then
							USERMESSAGE("Please enter the time in milli seconds")
						Else
							' Under 2.1 the value goes to _P2_21 and must lie strictly between 50
							' and 500. Otherwise it goes to _P2 with 1 to 499 allowed, so 50 is
							' rejected only under 2.1.
							If v("LIN_Protocol_Version").ToString = "2.1" Then
								If Int32.TryParse(vin.ToString.Trim(), i) Then
									If i > 50 And i < 500 Then
										v(Nodes & ListNodeKey & "_P2_21") = i.ToString
									Else 
										USERMESSAGE("The Node Address must be 1 to 126") 
									End If
								Else 
									USERMESSAGE("The Node Address must be Integer")
								End If
							Else
								If Int32.TryParse(vin.ToString.Trim(), i) Then
									If i > 0 And i < 500 Then
										v(Nodes & ListNodeKey & "_P2") = i.ToString
									Else 
										USERMESSAGE("The Node Address must be 1 to 126") 
									End If
								Else 
									USERMESSAGE("The Node Address must be Integer")
								End If
							End If
						End If
						
					' ST, N_As and N_Cr are stored as trimmed text with no numeric check; only
					' empty input is refused.
					Case "txtLstmin"
						If vin.ToString.Trim() = "" Then
							USERMESSAGE("Please enter the time in milli seconds")
						Else
							v(Nodes & ListNodeKey & "_ST") = vin.ToString.Trim()
						End If
						
					Case "txtLN_As"
						If vin.ToString.Trim() = "" Then
							USERMESSAGE("Please enter the time in milli seconds")
						Else
							v(Nodes & ListNodeKey & "_N_As") = vin.ToString.Trim()
						End If
						
					Case "txtLN_Cr"
						If vin.ToString.Trim() = "" Then
							USERMESSAGE("Please enter the time in milli seconds")
						Else
							v(Nodes & ListNodeKey & "_N_Cr") = vin.ToString.Trim()
						End If
						
					Case Else
				End Select
				
				' The list is rebuilt from slaves 1 to Node_Cnt-1, skipping empty names, and the
				' selection is restored from LIST_NODE_INDEX.
				lstLnslvs.Items.Clear()
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					For i = 1 To Int32.Parse(v("Node_Cnt").ToString) - 1
						If v(Nodes & i & "_Name").ToString <> "" Then lstLnslvs.Items.Add(v(Nodes & i & "_Name"))
					Next
					lstLnslvs.SelectedIndex = Int32.Parse(v("LIST_NODE_INDEX").ToString)
				End If
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					' Each field below is read for node LIST_NODE_INDEX+1 and cleared when
					' LIN_NodeList_EXIST is 0.
					txtLnode.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_Name").ToString
				Else
					txtLnode.Text = ""
				End If 
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					txtLrmrk.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_Rmrk").ToString
				Else
					txtLrmrk.Text = ""
				End If 

				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					txtLsid.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_SID").ToString
				Else
					txtLsid.Text = ""
				End If 
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					txtLfid.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_FID").ToString
				Else
					txtLfid.Text = ""
				End If 
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					txtLvid.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_VID").ToString
				Else
					txtLvid.Text = ""
				End If 
				
				cboLPver1.Items.Clear()
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					' The node may choose 2.1 or 2.0 only when the cluster is 2.1, and the
					' selected entry follows ListNodeKey as computed on entry.
					If v("LIN_Protocol_Version").ToString = "2.1" Then
						cboLPver1.Items.Add("2.1")
						cboLPver1.Items.Add("2.0")
						
						If v(Nodes & ListNodeKey & "_Protocol_Version").ToString = "2.1" Then
							cboLPver1.SelectedIndex = 0
						Else
							cboLPver1.SelectedIndex = 1
						End If 
					Else
						cboLPver1.Items.Add("2.0")
						cboLPver1.SelectedIndex = 0
					End If 
				End If
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					txtLnad.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_NAD").ToString
				Else
					txtLnad.Text = ""
				End If 
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					If v("LIN_Protocol_Version").ToString = "2.1" Then
						txtLp2min.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_P2_21").ToString
					Else
						txtLp2min.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_P2").ToString
					End If 
				Else
					txtLp2min.Text = ""
				End If
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					txtLstmin.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_ST").ToString
				Else
					txtLstmin.Text = ""
				End If 
				
				' N_As and N_Cr are shown only for a 2.1 cluster and blanked otherwise.
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					If v("LIN_Protocol_Version").ToString = "2.1" Then
						txtLN_As.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_N_As").ToString
					Else
						txtLN_As.Text = ""
					End If
				Else
					txtLN_As.Text = ""
				End If 
				
				If Int32.Parse(v("LIN_NodeList_EXIST").ToString) <> 0 Then
					If v("LIN_Protocol_Version").ToString = "2.1" Then
						txtLN_Cr.Text = v(Nodes & Int32.Parse(v("LIST_NODE_INDEX").ToString) + 1 & "_N_Cr").ToString
					Else
						txtLN_Cr.Text = ""
					End If
				Else
					txtLN_Cr.Text = ""
				End If 
			End If
		End If
		
		bBlockEvents = False
	End Sub
	
	''' <summary>
	''' Appends a slave with default name, remarks and NAD, then updates Node_Cnt and the selection
	''' and refreshes the page.
	''' </summary>
	Private Sub btnLaddn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLaddn.Click
		If bBlockEvents Then Return

		v = DirectCast(Owner, frmLinAppTool).pControl.r.v
		bBlockEvents = True
		
		Dim nodestr As String = "LIN_Slave"

		If (Not v Is Nothing) Then
			' The first slave is always Slave1 with NAD 1, and it also marks the node list as
			' existing.
			If (lstLnslvs.Items.Count = 0) Then
				v("LIN_NodeList_EXIST") = 1

				NodIndex = 1
				lstLnslvs.Items.Add("Slave" & NodIndex)
				lstLnslvs.SelectedIndex = lstLnslvs.Items.Count - 1
				v(nodestr & NodIndex & "_NAD") = 1
				v(nodestr & NodIndex & "_Name") = "Slave" & NodIndex
				v(nodestr & NodIndex & "_Rmrk") = ""
				v(nodestr & NodIndex & "_RspErr") = ""
				v(nodestr & NodIndex & "_FltSt") = ""
				v(nodestr & NodIndex & "_Protocol_Version") = v("LIN_Protocol_Version")
			Else
				' Fifteen slaves plus the master make sixteen, so the button is disabled at
				' fifteen list items.
				If lstLnslvs.Items.Count = 15 OrElse lstLnslvs.Items.Count > 15 Then
					USERMESSAGE("Only 16 nodes including the Master are allowed in a cluster.")

					btnLaddn.Enabled = False
				ElseIf lstLnslvs.Items.Count < 15 Then
					' The name number comes from the highest trailing number plus one, while the
					' storage key uses the row count. For example, with Slave1 and Slave4 listed,
					' the new node is named Slave5 but stored as LIN_Slave3.
					NodKey = GetHighestItemNumber(lstLnslvs) + 1

					lstLnslvs.Items.Add("Slave" & NodKey)
					lstLnslvs.SelectedIndex = lstLnslvs.Items.Count - 1

					v(nodestr & lstLnslvs.Items.Count & "_Name") = "Slave" & NodKey
					v(nodestr & lstLnslvs.Items.Count & "_Rmrk") = ""
					v(nodestr & lstLnslvs.Items.Count & "_RspErr") = ""
					v(nodestr & lstLnslvs.Items.Count & "_FltSt") = ""

					NodIndex = lstLnslvs.Items.Count
					' Picks the lowest NAD from 1 upward that no existing slave uses. Node_Cnt is
					' not yet updated, so the new slot is not checked against itself.
					For i As Integer = 1 To 126
						If (Not (ChkIfNodeAddrExist(i))) Then
							v(nodestr & NodIndex & "_NAD") = i
							Exit For
						End If 
					Next

					v(nodestr & NodIndex & "_Protocol_Version") = v("LIN_Protocol_Version")
				End If 
			End If 

			' With three slaves listed, Node_Cnt becomes 4, because it counts the master.
			v("Node_Cnt") = (lstLnslvs.Items.Count + 1)
			
			v("LIST_NODE_INDEX") = lstLnslvs.SelectedIndex
			
			OnShowPageNode("", "Node", Nothing)
		End If
		
		bBlockEvents = False
	End Sub
	
	''' <summary>
	''' Passes the tab text to every page's show method, so OnShowPageNode acts only on the Node
	''' tab; the attributes page receives v rather than vin.
	''' </summary>
	Private Sub tabLDF_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabLDF.SelectedIndexChanged
		Dim vin As Object = Nothing
		OnShowPageGeneral("", tabLDF.SelectedTab.Text, vin)
		OnShowPageNode("", tabLDF.SelectedTab.Text, vin)
		OnShowPageSignal("", tabLDF.SelectedTab.Text, vin)
		OnShowPageFrame("", tabLDF.SelectedTab.Text, vin)
		OnShowPageSchedule("", tabLDF.SelectedTab.Text, vin)
		OnShowPageAttributes("", tabLDF.SelectedTab.Text, v)
	End Sub
	
	Public Sub USERMESSAGE(ByVal value As String)
		MessageBox.Show(value)
	End Sub
	
	''' <summary>
	''' Returns the largest trailing integer found among the items, or 0 for an empty list.
	''' </summary>
	Public Function GetHighestItemNumber(ByVal lstBox As ListBox) As Integer
		Dim ItemText As String
		Dim NumberText As String
		Dim Suffix As String
		Dim endidx As Integer
		Dim ofs As Integer
		Dim index As Integer
		Dim parsed As Integer
		Dim tempIdx As Integer = 0
		Dim maxIdx As Integer = 0
		
		endidx = lstBox.Items.Count - 1

		For index = 0 To endidx
			ItemText = lstBox.Items(index).ToString
			NumberText = ""
			' Tries suffixes from one character up to the whole text and keeps the last one that
			' parses, so "Slave12" gives "2" and then "12", yielding 12.
			For ofs = 1 To ItemText.Length
				Suffix = ItemText.Substring(ItemText.Length - ofs)

				If Int32.TryParse(Suffix, parsed) Then NumberText = Suffix
			Next

			' When an item has no trailing digits, tempIdx keeps the previous item's value, and
			' that value cannot raise maxIdx.
			If (NumberText <> "") Then tempIdx = Int32.Parse(NumberText)

			If (tempIdx > maxIdx) Then maxIdx = tempIdx
		Next

		GetHighestItemNumber = maxIdx

		Return GetHighestItemNumber
	End Function
	
	''' <summary>
	''' Scans the NAD of slaves 1 to Node_Cnt-1, including the node being edited, so re-entering a
	''' node's own address is reported as existing.
	''' </summary>
	Public Function ChkIfNodeAddrExist(ByVal NodeAddr As Integer) As Boolean
		Dim CheckNodeAddr As Boolean = False
		Dim index As Integer
		
		For index = 1 To (Int32.Parse(v("Node_Cnt").ToString) - 1)
			If Int32.Parse(v("LIN_Slave" & index & "_NAD").ToString) = NodeAddr Then
				CheckNodeAddr = True
				Exit For
			End If
		Next
		
		Return CheckNodeAddr
	End Function
End Class
End Namespace

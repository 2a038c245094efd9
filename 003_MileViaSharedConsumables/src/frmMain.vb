' Shows every consumable and accessory in a tree and launches add, copy, edit, view and remove
' actions for the selected consumable. Set_Form loads the consumables, groups them under category
' and density nodes, then calls Display_Accessories to append a flat accessories branch. Each item
' node's Name is a prefix plus its array index, and its Tag marks its kind. A node click parses
' that index back to show the description and to record sCurrentID and sTag, which every command
' checks first. Modifying commands pass a security check, update the status bar, then rebuild the
' whole tree.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports MileVia.Shared.GeneralInterfaces
Imports MileVia.Shared.ConsumablesSecurity

Public Class frmMain
	Inherits System.Windows.Forms.Form

	Private Const c_sConsumablesBranch As String = "Consumables"
	Private Const C_sAccessoriesBranch As String = "Accessories"
	Private Const c_sBranch As String = "Branch"
	Private Const c_sCategory As String = "Category"
	Private Const c_sDensity As String = "Density"
	Private Const c_sBottomShape As String = "BottomShape"
	Private Const c_sConsumable As String = "Consumable"
    Private Const c_sAccessory As String = "Accessory"

	Private Const c_NullID As String = "null_id"
    Private Const c_NullTag As String = "no_tag"

    Private Const c_sConsumablePrefix As String = "C"
    Private Const c_sAccessoryPrefix As String = "A"

	Private Const PANEL_USER As String = "pnlUser"

    Private istSecurityProvider As New SecurityProvider
    Private istConsumablesAPI As New clsConsumablesAPI


	''' <summary>
	''' Filled by the API and read from index 1 to UBound. A node's Name carries the index back into
	''' these arrays.
	''' </summary>
	Private AllAccessories() As clsAccessory
    Private AllConsumables() As clsConsumable

    ''' <summary>
    ''' Holds the selected item's ID, or c_NullID when no item is selected. sTag holds the selected
    ''' node's Tag, or c_NullTag after a group node is clicked.
    ''' </summary>
    Private sCurrentID As String
    Private sTag As String

    Public sUser As String

	''' <summary>
	''' A category or density node is added only when the value differs from the previous
	''' consumable's. Grouping therefore follows the order in which Get_All_Consumables returns the
	''' items.
	''' </summary>
	Private Sub Set_Form()

		Dim i As Short

		Dim nodeX As Windows.Forms.TreeNode

		Dim sLastCategory As String = ""
        Dim sLastDensity As String = ""

		Dim sUniqueID As String = ""
		Dim sDensityID As String = ""

        istConsumablesAPI.Get_All_Consumables(AllConsumables)

		'populate tree with consumables
		trvConsumables.Nodes.Clear()

		nodeX = trvConsumables.Nodes.Add(c_sConsumablesBranch, c_sConsumablesBranch, c_sBranch, c_sBranch)

		' For example, the consumable at index 3 gets the node name "C3". NodeClick later turns
		' that name back into index 3.
		For i = 1 To UBound(AllConsumables)

            With AllConsumables(i)
                If sLastCategory <> .Category Then
                    sLastCategory = .Category
                    sUniqueID = sLastCategory
                    ' The category text is used as the node key. Find searches the whole tree and
                    ' takes the first match.
                    nodeX = trvConsumables.Nodes.Find(c_sConsumablesBranch, True)(0).Nodes.Add(sUniqueID, .Category, c_sCategory, c_sCategory)
                    nodeX.Tag = c_NullTag

                    ' Clearing the last density makes the first density under a new category
                    ' always get its own node. Without it, a density equal to the one that ended
                    ' the previous category would be skipped.
                    sLastDensity = ""
                    nodeX.EnsureVisible()
                End If

                If sLastDensity <> .Density Then
                    sLastDensity = .Density
                    sDensityID = sLastCategory & sLastDensity  ' Combine the category and density to be a unique key.  This is done to if two densities with different categorys have the same density string.
                    nodeX = trvConsumables.Nodes.Find(sUniqueID, True)(0).Nodes.Add(sDensityID, .Density, c_sDensity, c_sConsumable)
                    nodeX.Tag = c_NullTag
                End If

                'To facilitate UI development we need to place a pattern in the tag that we can remove without changing the value.
                ' We uniquify the identifies by the "Category" and "Density".  However There could be more than one consumable with the same category, density and bottom shape
                nodeX = trvConsumables.Nodes.Find(sDensityID, True)(0).Nodes.Add(c_sConsumablePrefix & i, .ConsumableName, c_sConsumable, c_sConsumable)
                ' Category and density nodes carry c_NullTag, so only item nodes reach the index
                ' parsing in NodeClick.
                nodeX.Tag = c_sConsumable

            End With

		Next i

		' The rebuilt tree has no selection, so the ID is reset. sTag keeps its earlier value, but
		' the c_NullID check still blocks the commands.
		sCurrentID = c_NullID

        Call Display_Accessories()

	End Sub

    ''' <summary>
    ''' Called only from Set_Form, after the tree has been cleared and the consumables added, so the
    ''' accessories branch comes last.
    ''' </summary>
    Private Sub Display_Accessories()

		Dim nodeX As Windows.Forms.TreeNode

        Dim i As Short
        
        istConsumablesAPI.Get_All_Accessories(AllAccessories)

		nodeX = trvConsumables.Nodes.Add(C_sAccessoriesBranch, C_sAccessoriesBranch, c_sBranch, c_sBranch)

        For i = 1 To UBound(AllAccessories)

            With AllAccessories(i)
                'To facilitate UI development we need to place a pattern in the tag that we can remove without changing the value.
                nodeX = trvConsumables.Nodes.Find(C_sAccessoriesBranch, True)(0).Nodes.Add(c_sAccessoryPrefix & i, .AccessoryName, c_sAccessory, c_sAccessory)
                nodeX.Tag = c_sAccessory
                nodeX.EnsureVisible()
            End With

        Next i

    End Sub

	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click

		Dim frmConsumableX As New frmConsumable

        ' The dialog opens only when the security provider allows a consumable change. The tree is
        ' rebuilt afterwards so any change shows.
        If istSecurityProvider.CanUserContinue(Me, ValidationPoint.vpModifyConsumable, True) Then

            Call SetStatus()

            frmConsumableX.Show_Consumable_Dialog(enuShowMode.NewConsumable, "")

            frmConsumableX.Dispose()
            frmConsumableX = Nothing

            Call Set_Form()

        End If

	End Sub

	Private Sub cmdCopyAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyAs.Click

		' Nothing happens when no item is selected, a group node was clicked last, or the
		' selection is an accessory.
		If sCurrentID = c_NullID Or sTag = c_NullTag Or sTag = c_sAccessory Then
			Exit Sub
		End If

		Dim frmConsumableX As New frmConsumable

        If istSecurityProvider.CanUserContinue(Me, ValidationPoint.vpModifyConsumable, True) Then

            Call SetStatus()

            frmConsumableX.Show_Consumable_Dialog(enuShowMode.CopyConsumable, sCurrentID)

            frmConsumableX.Dispose()
            frmConsumableX = Nothing

            Call Set_Form()

        End If

	End Sub

    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click

        If sCurrentID = c_NullID Or sTag = c_NullTag Or sTag = c_sAccessory Then
            Exit Sub
        End If

        Dim frmConsumableX As New frmConsumable

        If istSecurityProvider.CanUserContinue(Me, ValidationPoint.vpModifyConsumable, True) Then

            Call SetStatus()

            frmConsumableX.Show_Consumable_Dialog(enuShowMode.EditConsumable, sCurrentID)

            frmConsumableX.Dispose()
            frmConsumableX = Nothing

            Call Set_Form()

        End If

    End Sub

    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click

        If sCurrentID = c_NullID Or sTag = c_NullTag Or sTag = c_sAccessory Then
            Exit Sub
        End If

        If istSecurityProvider.CanUserContinue(Me, ValidationPoint.vpModifyConsumable, True) Then

            Call SetStatus()

            ' The delete runs by ID with no confirmation step. Set_Form then resets sCurrentID, so
            ' a second click does nothing until another node is clicked.
            istConsumablesAPI.Delete_Consumable(sCurrentID)

            Call Set_Form()

        End If

    End Sub

	Private Sub cmdView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdView.Click

		If sCurrentID = c_NullID Or sTag = c_NullTag Or sTag = c_sAccessory Then
			Exit Sub
		End If

		Dim frmConsumableX As New frmConsumable

		' Viewing is read-only, so it needs no security check and no tree rebuild.
		frmConsumableX.Show_Consumable_Dialog(enuShowMode.ReadOnlyConsumable, sCurrentID)

		frmConsumableX.Dispose()
		frmConsumableX = Nothing

	End Sub


    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call Set_Form()
         
    End Sub

	Private Sub trvConsumables_AfterCollapse(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles trvConsumables.AfterCollapse

		Dim n As Windows.Forms.TreeNode

		n = eventArgs.Node
        ' Collapsing any node clears the selected ID, which blocks the commands until another node
        ' is clicked. The description text and sTag are left as they were.
        sCurrentID = c_NullID

	End Sub

    Private Sub trvConsumables_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles trvConsumables.DoubleClick


        ' Relies on the NodeMouseClick that came before the double-click having already set
        ' sCurrentID.
        If Not trvConsumables.SelectedNode Is Nothing Then

            If trvConsumables.SelectedNode.IsSelected Then
                Call cmdView_Click(Me.cmdView, New System.EventArgs())
            End If

        End If

    End Sub

	Private Sub trvConsumables_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvConsumables.NodeMouseClick

		Dim nodeX As Windows.Forms.TreeNode

		Dim iID As Short

		nodeX = eventArgs.Node
        ' The Tag is an Object. With Option Strict Off it is compared with the constants as a
        ' string.
        Select Case nodeX.Tag
            Case c_sConsumable

                ' For example, the name "C12" has length 3, minus the prefix length 1, so Right
                ' takes "12", which gives index 12.
                iID = CShort(VB.Right(nodeX.Name, Len(nodeX.Name) - Len(c_sConsumablePrefix)))

                txtDescription.Text = AllConsumables(iID).ConsumableDescription
                ' Read-only consumables disable Edit and Remove, while Copy As and View stay
                ' available.
                cmdEdit.Enabled = Not AllConsumables(iID).ReadOnly
                cmdRemove.Enabled = Not AllConsumables(iID).ReadOnly

                sCurrentID = AllConsumables(iID).ConsumableID
                sTag = nodeX.Tag

            Case c_sAccessory


                iID = CShort(VB.Right(nodeX.Name, Len(nodeX.Name) - Len(c_sAccessoryPrefix)))

                txtDescription.Text = AllAccessories(iID).AccessoryDescription
                ' Accessories can't be edited or removed. The command handlers also exit on an
                ' accessory tag.
                cmdEdit.Enabled = False
                cmdRemove.Enabled = False
                sCurrentID = AllAccessories(iID).AccessoryID
                sTag = nodeX.Tag

            Case Else
                txtDescription.Text = ""
                sCurrentID = c_NullID
                sTag = c_NullTag
        End Select

	End Sub
    ''' <summary>
    ''' Called each time a modifying command passes the security check. With a user name, it shows
    ''' the name and writes a "Login" entry to the edit log. With no user name, it blanks the label.
    ''' </summary>
    Private Sub SetStatus()

        Dim clsDBInterfaceX As New clsDBInterface()

        If istSecurityProvider.UserName <> "" Then
            sbToolStripStatusLabel.Text = "Logged in User: " & istSecurityProvider.UserName
            sbToolStripStatusLabel.Visible = True
            sUser = istSecurityProvider.UserName
            clsDBInterfaceX.UpdateEditLog("", "Login", Now, istSecurityProvider.UserName, "")
            clsDBInterfaceX = Nothing

        Else
            sbToolStripStatusLabel.Text = ""
        End If

        ' Repaints only when the form can be seen, so the new status shows before the dialog or
        ' database call that follows.
        If Me.Visible = True And Me.WindowState <> FormWindowState.Minimized Then
            Me.Refresh()
        End If

    End Sub
End Class

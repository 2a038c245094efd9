' Lets the user create, copy, edit or view one consumable record. Show_Consumable_Dialog fills
' each lookup combo box from the DataTables that clsDBInterface returns and, for existing records,
' copies one consumable row into the controls. It then shows the form modally. The combo selection
' handlers keep each combo's Tag set to the database ID of the chosen row, fill default dimensions
' and show or hide controls by category and density. cmdOK_Click validates with
' Check_Entry_Complete, then inserts or updates through clsDBInterface, choosing between them by
' the mode saved in m_ShowMode.
#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Data
Imports System.ComponentModel

#End Region

Friend Class frmConsumable

#Region "Global Variables"

    ''' <summary>
    ''' Mode passed to Show_Consumable_Dialog; cmdOK_Click reads it to choose between insert and
    ''' update, and an unmatched mode just closes the form.
    ''' </summary>
    Private m_ShowMode As enuShowMode

    ''' <summary>
    ''' Single database gateway used both to load the lookup lists and the record and to save the
    ''' result.
    ''' </summary>
    Private istDBInterface As New clsDBInterface

    ''' <summary>
    ''' Display format for dimensions and computed values: at least two and at most three decimals,
    ''' so 2.5 shows as "2.50".
    ''' </summary>
    Private Const c_sDimensionsFormat As String = "#0.00#"

    ''' <summary>
    ''' Positions in the txtDimensions control array; the KeyPress, Enter and Validating handlers
    ''' test the same positions as literal numbers.
    ''' </summary>
    Private Const c_iLengthIndex As Short = 0
    Private Const c_iWidthIndex As Short = 1
    Private Const c_iHeightIndex As Short = 2
    Private Const c_iT2StackingHeightIndex As Short = 3
    Private Const c_iT2StackingOffsetIndex As Short = 4
    Private Const c_iColumnOffsetIndex As Short = 5
    Private Const c_iRowOffsetIndex As Short = 6
    Private Const c_iWellDiameterIndex As Short = 7
    Private Const c_iWellHeightIndex As Short = 8
    Private Const c_iReservoirInsideWidthIndex As Short = 9
    Private Const c_iReservoirInsideLengthIndex As Short = 10
    Private Const c_iTopHeightIndex As Short = 11
    ''' <summary>
    ''' Top width is position 13 and top length is position 12; the order differs from the
    ''' declaration order.
    ''' </summary>
    Private Const c_iTopWidthIndex As Short = 13
    Private Const c_iTopLengthIndex As Short = 12


    ''' <summary>
    ''' Set once the user types in a field (or when a record is loaded), so the category and density
    ''' handlers stop overwriting that field with defaults.
    ''' </summary>
    Private bRowOffsetEdited As Boolean
    Private bColumnOffsetEdited As Boolean
    Private bHeightEdited As Boolean
    Private bWidthEdited As Boolean
    Private bLengthEdited As Boolean
    Private bReservoirInsideWidthEdited As Boolean
    Private bReservoirInsideLengthEdited As Boolean

    ''' <summary>
    ''' Lookup tables whose row order matches the items of the matching combo box, so a combo's
    ''' SelectedIndex is used directly as a row index.
    ''' </summary>
    Private rsCategories As DataTable
    Private rsWellsShapes As DataTable
    Private rsBottomShapes As DataTable
    Private rsDensities As DataTable
    Private rsManufacturers As DataTable
    Private rsConsumable As DataTable
    ''' <summary>
    ''' Name as loaded, passed to Update_Consumable along with the new name so a renamed record can
    ''' be found.
    ''' </summary>
    Private sOriginalConsumableName As String    'Chnages made for name change functionality

    ''' <summary>
    ''' Every selection handler returns at once while this is True.
    ''' </summary>
    Private IsInitializing As Boolean

#End Region

#Region "Methods"

    ''' <summary>
    ''' Reports failure by raising error 1025 or 1026 rather than through its return value;
    ''' cmdOK_Click traps the error and shows its text. Blank or non-numeric text in a visible field
    ''' also raises an error through CDbl.
    ''' </summary>
    Private Function Check_Entry_Complete() As Boolean
        Dim bResult As Boolean
        bResult = (Len(txtName.Text) > 0)
        If Not bResult Then
            Err.Raise(1025, , "Please specify consumable's name")
        End If
        ' Only visible dimension fields must be positive, so fields hidden for a lid, tip box or
        ' reservoir are skipped here.
        If txtDimensions(c_iReservoirInsideLengthIndex).Visible Then
            If CDbl(txtDimensions(c_iReservoirInsideLengthIndex).Text) <= 0 Then
                Err.Raise(1026, , "Please specify all values")
            End If
        End If
        If txtDimensions(c_iReservoirInsideWidthIndex).Visible Then
            If CDbl(txtDimensions(c_iReservoirInsideWidthIndex).Text) <= 0 Then
                Err.Raise(1026, , "Please specify all values")
            End If
        End If
        If txtDimensions(c_iWellHeightIndex).Visible Then
            If CDbl(txtDimensions(c_iWellHeightIndex).Text) <= 0 Then
                Err.Raise(1026, , "Please specify all values")
            End If
        End If
        ' Well diameter must exceed 0.01, not just zero, so 0.01 itself is rejected.
        If txtDimensions(c_iWellDiameterIndex).Visible Then
            If CDbl(txtDimensions(c_iWellDiameterIndex).Text) <= 0.01 Then
                Err.Raise(1026, , "Please specify all values")
            End If
        End If
        If txtDimensions(c_iLengthIndex).Visible Then
            If CDbl(txtDimensions(c_iLengthIndex).Text) <= 0 Then
                Err.Raise(1026, , "Please specify all values")
            End If
        End If
        If txtDimensions(c_iWidthIndex).Visible Then
            If CDbl(txtDimensions(c_iWidthIndex).Text) <= 0 Then
                Err.Raise(1026, , "Please specify all values")
            End If
        End If
        If txtDimensions(c_iHeightIndex).Visible Then
            If CDbl(txtDimensions(c_iHeightIndex).Text) <= 0 Then
                Err.Raise(1026, , "Please specify all values")
            End If
        End If

        ' compute well diameters from reservoir lenght and width 
        If FrameReservoir(1).Visible = True Then
            ' In reservoir mode the stored well diameter is the mean of the inside length and
            ' width, e.g. 8 and 4 give 6.
            txtDimensions(c_iWellDiameterIndex).Text = CStr((CSng(txtDimensions(c_iReservoirInsideLengthIndex).Text) + CSng(txtDimensions(c_iReservoirInsideWidthIndex).Text)) / 2)
        Else
            ' Otherwise both reservoir inside dimensions take the diameter value, so the saved
            ' record always has all three fields filled.
            txtDimensions(c_iReservoirInsideLengthIndex).Text = txtDimensions(c_iWellDiameterIndex).Text
            txtDimensions(c_iReservoirInsideWidthIndex).Text = txtDimensions(c_iWellDiameterIndex).Text
        End If

        ' Final check covers every field, hidden ones included, so a hidden field left blank still
        ' blocks saving.
        Dim x As Short
        For x = txtDimensions.LBound To txtDimensions.UBound
            bResult = (Len(txtDimensions(x).Text) > 0)
            If Not bResult Then
                Err.Raise(1026, , "Please specify all values")
            End If
        Next
    End Function

    ' Update_Well_Volume_And_dVdH
    ' Purpose: Compute well or reservoir volumes and overall dVdH factor for some type of well or section.
    '          Will update display with computed values.        
    ' Scope: Private
    Private Sub Update_Well_Volume_And_dVdH()
        'Exceptions expected when user enter some invalid geometry values
        Dim fVolume As Single = Nothing
        ' Both outputs stay 0 if no shape combination below matches, and the labels then show
        ' "0.00".
        Dim fdVdH As Single = Nothing

        ' Blank or non-numeric text makes CSng fail, and the handler then shows "0" in both labels
        ' instead of raising.
        On Error GoTo ErrHandler
        Dim fHeight As Single
        ' Density text equal to 1 marks the single-reservoir case; any other density computes one
        ' well.
        fHeight = CSng(txtDimensions(c_iWellHeightIndex).Text)
        ' Do we want the total volume for this reservoir?
        If CSng(cboDensity.Text) = 1 Then
            ' If yes, compute volume and dVdH for this reservoir
            Dim width As Single
            ' Brackets pass copies, so the calculation cannot change these locals.
            width = CSng(txtDimensions(c_iReservoirInsideWidthIndex).Text)
            Dim length As Single
            length = CSng(txtDimensions(c_iReservoirInsideLengthIndex).Text)
            Call Calculate_Volume_and_dVdH_forReservoir((width), (length), fHeight, fVolume, fdVdH)
            ' The reservoir label shows the volume divided by 1000 (25000 shows as "25.00"), while
            ' lblWellVolume below gets the undivided value.
            lblReservoirVolume.Text = Format(fVolume / 1000, c_sDimensionsFormat)
            lblReservoirdVdHFactor.Text = Format(fdVdH, c_sDimensionsFormat)
        Else
            ' No? compute volume and dVdH for one of wells on this consumable
            Dim fDiameter As Single
            fDiameter = CSng(txtDimensions(c_iWellDiameterIndex).Text)
            ' Use different method for each kind of well
            Select Case LCase(cboBottomShape.Text)
                ' Compared in lower case, so combo text is matched regardless of case; a bottom or
                ' well shape not listed here leaves both results at 0.
                Case "conical"
                    Select Case LCase(cboWellsShape.Text)
                        Case "circle"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.CIRCLE_WELL, enumConsumableWellBottom.CONICAL_BOTTOM, fVolume, fdVdH)
                        Case "square"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.SQUARE_WELL, enumConsumableWellBottom.CONICAL_BOTTOM, fVolume, fdVdH)
                    End Select
                Case "angled"
                    Select Case LCase(cboWellsShape.Text)
                        Case "circle"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.CIRCLE_WELL, enumConsumableWellBottom.ANGLED_BOTTOM, fVolume, fdVdH)
                        Case "square"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.SQUARE_WELL, enumConsumableWellBottom.ANGLED_BOTTOM, fVolume, fdVdH)
                    End Select
                Case "flat"
                    Select Case LCase(cboWellsShape.Text)
                        Case "circle"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.CIRCLE_WELL, enumConsumableWellBottom.FLAT_BOTTOM, fVolume, fdVdH)
                        Case "square"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.SQUARE_WELL, enumConsumableWellBottom.FLAT_BOTTOM, fVolume, fdVdH)
                    End Select
                Case "spherical"
                    Select Case LCase(cboWellsShape.Text)
                        Case "circle"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.CIRCLE_WELL, enumConsumableWellBottom.SPHERICAL_BOTTOM, fVolume, fdVdH)
                        Case "square"
                            Calculate_Volume_and_dVdH(fDiameter, fHeight, enumConsumableWellShape.SQUARE_WELL, enumConsumableWellBottom.SPHERICAL_BOTTOM, fVolume, fdVdH)
                    End Select
            End Select
        End If
        ' Reached in both branches, so after a reservoir calculation the well labels show the
        ' reservoir result too.
        lblWellVolume.Text = Format(fVolume, c_sDimensionsFormat)
        lbldVdHFactor.Text = Format(fdVdH, c_sDimensionsFormat)
        Exit Sub
ErrHandler:
        ' String.Format with no placeholder returns "0", so the format constant plays no part
        ' here.
        lblWellVolume.Text = String.Format("0", CStr(c_sDimensionsFormat))
        lbldVdHFactor.Text = String.Format("0", CStr(c_sDimensionsFormat))
    End Sub

    ' Set_Combo_Box
    ' Purpose: Set combo box with values from data table
    '
    ' Scope: Private
    Private Sub Set_Combo_Box(ByRef cboBox As ComboBox, ByRef dt As DataTable)
        ' Any error jumps to the label at the end, leaving the combo partly filled with no
        ' message.
        On Error GoTo ErrHandler
        cboBox.Items.Clear()
        Dim dr As DataRow
        ' Items are added in table row order; the selection handlers rely on this to map
        ' SelectedIndex back to a row.
        For Each dr In dt.Rows
            cboBox.Items.Add(dr.Item("vchName").ToString)
        Next
        ' Selecting the first item raises SelectedIndexChanged, so that combo's handler runs
        ' before the dialog's record data is applied.
        If cboBox.Items.Count > 0 Then
            cboBox.SelectedIndex = 0
        End If
' The normal path falls through this label too; it only marks the exit point.
ErrHandler:
    End Sub

    ''' <summary>
    ''' Public entry point: loads the lookup lists, loads the record when one is needed, adjusts
    ''' controls for the mode, computes volumes and then blocks in ShowDialog until the form closes.
    ''' sConsumableID is only read for edit, read-only and copy modes.
    ''' </summary>
    Public Sub Show_Consumable_Dialog(ByVal ShowMode As enuShowMode, Optional ByVal sConsumableID As String = "")
        Dim bReadOnly As Boolean
        Dim bSource As Boolean
        Dim bDestination As Boolean
        Dim x As Short
        Dim rstSelConsumable As DataRow
        Dim fReservoirSingleInsideDim As Single
        ' Get manufacturers list
        istDBInterface.Get_Manufacturers(rsManufacturers)
        ' Densities are loaded after the shape lists and categories come last, so when their first
        ' item is selected the handlers find the tables they index already loaded.
        Set_Combo_Box(cboManufacturer, rsManufacturers)

        ' Get wells shapes list
        istDBInterface.Get_WellsShapes(rsWellsShapes)
        Set_Combo_Box(cboWellsShape, rsWellsShapes)

        ' Get wells bottom shapes list
        istDBInterface.Get_WellsBottomShapes(rsBottomShapes)
        Set_Combo_Box(cboBottomShape, rsBottomShapes)
        ' get List of densities to initialize density combo box
        istDBInterface.Get_Densities(rsDensities)
        Set_Combo_Box(cboDensity, rsDensities)
        ' Get categories list
        istDBInterface.Get_Categories(rsCategories)
        Set_Combo_Box(cboCategory, rsCategories)

        ' The record is fetched only for existing consumables; NewConsumable keeps the defaults
        ' chosen by the combo handlers.
        If ShowMode = enuShowMode.EditConsumable Or ShowMode = enuShowMode.ReadOnlyConsumable Or ShowMode = enuShowMode.CopyConsumable Then
            ' get consumable from its ID
            istDBInterface.Get_Consumable(sConsumableID, rsConsumable)
            ' Only the first row of the result is used; an empty result makes Rows(0) throw here.
            rstSelConsumable = rsConsumable.Rows(0)
            bReadOnly = CBool(rstSelConsumable.Item("bReadOnly").ToString)
            cboManufacturer.Text = rstSelConsumable.Item("sManufacturer").ToString
            cboDensity.Text = rstSelConsumable.Item("sDensity").ToString
            cboCategory.Text = rstSelConsumable.Item("sCategory").ToString
            cboWellsShape.Text = rstSelConsumable.Item("sWellsShape").ToString
            cboBottomShape.Text = rstSelConsumable.Item("sBottomShape").ToString
            ' Marking every field as edited keeps the category and density handlers from replacing
            ' the loaded values with defaults when the combos are set.
            bRowOffsetEdited = True
            bColumnOffsetEdited = True
            bHeightEdited = True
            bWidthEdited = True
            bLengthEdited = True
            bReservoirInsideLengthEdited = True
            bReservoirInsideWidthEdited = True
            lblUID.Text = rstSelConsumable.Item("ConsumableID").ToString
            txtName.Text = rstSelConsumable.Item("vchName").ToString
            ' Kept separately because the user may change txtName before saving.
            sOriginalConsumableName = rstSelConsumable.Item("vchName").ToString 'Changes made for name change functionality
            txtDescription.Text = rstSelConsumable.Item("vchDescription").ToString

            txtPartNumber.Text = rstSelConsumable.Item("vchPartNumber").ToString
            TxtChangeComment.Text = rstSelConsumable.Item("Comment").ToString
            bSource = CBool(rstSelConsumable.Item("bSource").ToString)
            bDestination = CBool(rstSelConsumable.Item("bDestination").ToString)
            txtDimensions(c_iLengthIndex).Text = rstSelConsumable.Item("rLength").ToString
            txtDimensions(c_iWidthIndex).Text = rstSelConsumable.Item("rWidth").ToString
            txtDimensions(c_iHeightIndex).Text = rstSelConsumable.Item("rHeight").ToString
            txtDimensions(c_iT2StackingHeightIndex).Text = rstSelConsumable.Item("rT2StackingHeight").ToString
            txtDimensions(c_iT2StackingOffsetIndex).Text = rstSelConsumable.Item("rT2StackingOffset").ToString
            txtDimensions(c_iWellDiameterIndex).Text = rstSelConsumable.Item("rWellsDiameter").ToString
            txtDimensions(c_iWellHeightIndex).Text = rstSelConsumable.Item("rWellsDepth").ToString
            txtDimensions(c_iColumnOffsetIndex).Text = rstSelConsumable.Item("rColumnOffset").ToString
            txtDimensions(c_iRowOffsetIndex).Text = rstSelConsumable.Item("rRowOffset").ToString

            txtDimensions(c_iTopLengthIndex).Text = rstSelConsumable.Item("rTopLength").ToString
            txtDimensions(c_iTopWidthIndex).Text = rstSelConsumable.Item("rTopWidth").ToString
            txtDimensions(c_iTopHeightIndex).Text = rstSelConsumable.Item("rTopHeight").ToString

            ' Combo text is set a second time after the dimension fields are filled.
            cboManufacturer.Text = rstSelConsumable.Item("sManufacturer").ToString
            cboDensity.Text = rstSelConsumable.Item("sDensity").ToString
            cboCategory.Text = rstSelConsumable.Item("sCategory").ToString
            cboWellsShape.Text = rstSelConsumable.Item("sWellsShape").ToString
            cboBottomShape.Text = rstSelConsumable.Item("sBottomShape").ToString

            ' Inside dimensions are loaded only for the density whose text is 1, the reservoir
            ' case tested in Update_Well_Volume_And_dVdH.
            If Not cboDensity.Text = "" Then
                If CSng(cboDensity.Text) = 1.0 Then
                    ' load reservior inside dimensions

                    ' inside width
                    If IsDBNull(rstSelConsumable.Item("rInsideWidth")) Then
                        ' A DBNull inside width counts as 0, and only positive values replace the
                        ' field, so a missing value leaves the field as it was.
                        fReservoirSingleInsideDim = 0.0#
                    Else
                        fReservoirSingleInsideDim = CSng(rstSelConsumable.Item("rInsideWidth").ToString)
                    End If
                    If fReservoirSingleInsideDim > 0.0# Then
                        txtDimensions(c_iReservoirInsideWidthIndex).Text = CStr(fReservoirSingleInsideDim)
                    End If

                    ' inside length
                    If IsDBNull(rstSelConsumable.Item("rInsideLength")) Then
                        fReservoirSingleInsideDim = 0.0#
                    Else
                        fReservoirSingleInsideDim = CSng(rstSelConsumable.Item("rInsideLength").ToString)
                    End If
                    If fReservoirSingleInsideDim > 0.0# Then
                        txtDimensions(c_iReservoirInsideLengthIndex).Text = CStr(fReservoirSingleInsideDim)
                    End If
                End If
            End If


        End If




        ' For a new consumable both flags are still False, so neither box is checked here.
        If bSource = True Then
            chkSource.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        If bDestination = True Then
            chkDestination.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        If ShowMode = enuShowMode.EditConsumable Then
            If bReadOnly Then chkReadOnly.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        ' A copy always starts editable, and selecting the whole name lets the first keystroke
        ' replace it.
        If ShowMode = enuShowMode.CopyConsumable Then
            chkReadOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
            txtName.SelectionStart = 0
            txtName.SelectionLength = Len(txtName.Text)
        End If
        ' View mode swaps OK and Cancel for Close and disables every input, so nothing can reach
        ' cmdOK_Click.
        If ShowMode = enuShowMode.ReadOnlyConsumable Then
            If bReadOnly Then chkReadOnly.CheckState = System.Windows.Forms.CheckState.Checked
            cmdOK.Visible = False
            cmdCancel.Visible = False
            cmdClose.Visible = True

            cboBottomShape.Enabled = False
            cboCategory.Enabled = False
            cboDensity.Enabled = False
            cboManufacturer.Enabled = False
            cboWellsShape.Enabled = False
            txtDescription.Enabled = False
            txtName.Enabled = False
            txtPartNumber.Enabled = False
            TxtChangeComment.Enabled = False
            chkSource.Enabled = False
            chkDestination.Enabled = False

            ' Walks the whole control array by its bounds, so newly added dimension fields are
            ' disabled too.
            For x = txtDimensions.LBound To txtDimensions.UBound
                txtDimensions(x).Enabled = False
            Next x
        End If
        ' Fills the volume labels from the values now in the form before it appears.
        Update_Well_Volume_And_dVdH()
        ' Saved before ShowDialog because cmdOK_Click runs during the modal loop and reads it.
        m_ShowMode = ShowMode

        Me.ShowDialog()
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Updates the bottom-shape picture, recomputes volume and stores the selected shape's ID in
    ''' Tag for saving.
    ''' </summary>
    Private Sub cboBottomShape_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBottomShape.SelectedIndexChanged

        ' Returns at once while the form is initializing.
        If IsInitializing Then
            Return
        End If

        ' For a tip box neither the picture nor the Tag is updated, so Tag keeps its previous ID.
        If cboCategory.Text = "Tip Box" Then
            ' do nothing
            Return
        End If
        ' Image list keys are the lower-case shape names, the same names matched in
        ' Update_Well_Volume_And_dVdH.
        imgBottomShape.Image = imglstBottomContour.Images(LCase(cboBottomShape.Text))
        Update_Well_Volume_And_dVdH()

        ' SelectedIndex indexes the table directly, which holds because Set_Combo_Box added items
        ' in row order.
        cboBottomShape.Tag = rsBottomShapes.Rows(cboBottomShape.SelectedIndex).Item("WellsBottomShapeID").ToString()
    End Sub
    ''' <summary>
    ''' Changes the layout for the selected category: tip boxes hide well-volume controls, lids hide
    ''' all well and density controls, and other categories show them. Default outer dimensions come
    ''' from the category row.
    ''' </summary>
    Private Sub cboCategory_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCategory.SelectedIndexChanged

        If IsInitializing Then
            Return
        End If

        ' SelectedIndex of -1 (no selection) would fail here, since Rows(-1) is out of range.
        Dim rsTmpCategories As DataRow = rsCategories.Rows(cboCategory.SelectedIndex)
        ' Handle tip box specially. 1. Don't allow bottom shape change. Don't show volumes or overall dVdH
        If rsTmpCategories.Item("vchName").ToString = "Tip Box" Then
            ' Shows the picture stored under "tip box" and hides the diameter and volume outputs,
            ' which do not apply to tips.
            imgBottomShape.Image = imglstBottomContour.Images(LCase("Tip Box"))
            lblDiameter.Visible = False
            txtDimensions(c_iWellDiameterIndex).Visible = False
            lblHeight.Text = "Tip Height (mm)"
            Label(18).Visible = False
            Label(21).Visible = False
            lblWellVolume.Visible = False
            lbldVdHFactor.Visible = False
        Else
            lblDiameter.Visible = True
            txtDimensions(c_iWellDiameterIndex).Visible = True
            lblHeight.Text = "Well Height (mm)"
            Label(18).Visible = True
            Label(21).Visible = True
            lblWellVolume.Visible = True
            lbldVdHFactor.Visible = True
            ' Checked for Nothing because this handler can fire from Set_Combo_Box before the
            ' bottom shapes table is loaded.
            If Not rsBottomShapes Is Nothing Then
                cboBottomShape_SelectedIndexChanged(cboBottomShape, New System.EventArgs())
            End If
            ' Defaults fill in only fields the user has not typed in, e.g. a category default
            ' height of 14 shows as "14.00".
            If bHeightEdited = False Then
                txtDimensions(c_iHeightIndex).Text = Format(rsTmpCategories.Item("rDefaultHeight"), c_sDimensionsFormat)
            End If
            If bWidthEdited = False Then
                txtDimensions(c_iWidthIndex).Text = Format(rsTmpCategories.Item("rDefaultWidth"), c_sDimensionsFormat)
            End If

            If bLengthEdited = False Then
                txtDimensions(c_iLengthIndex).Text = Format(rsTmpCategories.Item("rDefaultLength"), c_sDimensionsFormat)
            End If
        End If

        ' A lid has no wells, so well, reservoir and density controls are hidden and the bottom
        ' shape is set to flat.
        If cboCategory.Text = "Lid" Then
            Frame(0).Visible = False
            Frame(1).Visible = False
            FrameReservoir(0).Visible = False
            FrameReservoir(1).Visible = False
            cboWellsShape.Enabled = False
            cboBottomShape.Enabled = False

            ' The bottom shape is reset to flat in both branches, so changing category discards
            ' any chosen bottom shape.
            cboBottomShape.Text = "flat"
            txtDimensions(c_iWellDiameterIndex).Visible = False
            txtDimensions(c_iColumnOffsetIndex).Visible = False
            txtDimensions(c_iRowOffsetIndex).Visible = False
            txtDimensions(c_iWellHeightIndex).Visible = False
            cboWellsShape.Visible = False
            cboBottomShape.Visible = False

            Label(3).Visible = False
            Label(4).Visible = False
            Label(5).Visible = False

            chkSource.Visible = False
            chkDestination.Visible = False
            cboDensity.Visible = False
        Else
            Frame(0).Visible = True
            Frame(1).Visible = True
            FrameReservoir(0).Visible = True
            FrameReservoir(1).Visible = True
            cboWellsShape.Enabled = True
            cboBottomShape.Enabled = True

            cboBottomShape.Text = "flat"
            txtDimensions(c_iWellDiameterIndex).Visible = True
            txtDimensions(c_iColumnOffsetIndex).Visible = True
            txtDimensions(c_iRowOffsetIndex).Visible = True
            txtDimensions(c_iWellHeightIndex).Visible = True
            cboWellsShape.Visible = True
            cboBottomShape.Visible = True

            Label(3).Visible = True
            Label(4).Visible = True
            Label(5).Visible = True

            chkSource.Visible = True
            chkDestination.Visible = True
            cboDensity.Visible = True

            ' Re-run so the reservoir frames and offsets match the current density after they were
            ' all made visible above.
            cboDensity_SelectedIndexChanged(cboDensity, New System.EventArgs())
        End If


        ' Category ID kept in Tag for Insert_Consumable and Update_Consumable.
        cboCategory.Tag = rsTmpCategories.Item("ConsumableCategoryID").ToString

    End Sub
    ''' <summary>
    ''' Shows the row and column pitch for the selected density, fills offset defaults the user has
    ''' not edited and switches between reservoir and well layouts.
    ''' </summary>
    Private Sub cboDensity_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDensity.SelectedIndexChanged

        If IsInitializing Then
            Return
        End If

        ' With no density rows, indexing the table below would fail, so the handler stops here.
        If rsDensities.Rows.Count <= 0 Then
            Return 'rowCount is 0, so return.
        End If

        ' Column names must match the table exactly; note "rDefaultcolumnOffset" below is written
        ' with a lower-case c.
        Dim rsTmpDensities As DataRow = rsDensities.Rows(cboDensity.SelectedIndex)
        lblRowPitch.Text = Format(rsTmpDensities.Item("rRowPitch"), c_sDimensionsFormat)
        lblColumnPitch.Text = Format(rsTmpDensities.Item("rColumnPitch"), c_sDimensionsFormat)
        If bRowOffsetEdited = False Then
            txtDimensions(c_iRowOffsetIndex).Text = Format(rsTmpDensities.Item("rDefaultRowOffset"), c_sDimensionsFormat)
        End If
        If bColumnOffsetEdited = False Then
            txtDimensions(c_iColumnOffsetIndex).Text = Format(rsTmpDensities.Item("rDefaultcolumnOffset"), c_sDimensionsFormat)
        End If
        ' If density = 1, then set default values for wells shapes and bottom shapes
        If cboDensity.SelectedIndex = 0 Then
            ' The first density entry is treated as the reservoir case here, while
            ' Update_Well_Volume_And_dVdH tests for the text value 1.
            FrameReservoir(0).Visible = True
            FrameReservoir(1).Visible = True
            cboWellsShape.Enabled = False
            cboBottomShape.Enabled = False
            cboWellsShape.Text = "square"
            cboBottomShape.Text = "flat"
            txtDimensions(c_iWellDiameterIndex).Visible = False
            ' Tip boxes keep only the first reservoir frame, and Check_Entry_Complete then takes
            ' the diameter path instead of averaging the inside dimensions.
            If cboCategory.Text = "Tip Box" Then
                FrameReservoir(1).Visible = False
            Else
                FrameReservoir(1).Visible = True
            End If
        Else
            ' Multi-well densities hide both reservoir frames and re-enable the shape combos.
            FrameReservoir(0).Visible = False
            FrameReservoir(1).Visible = False
            cboWellsShape.Enabled = True
            cboBottomShape.Enabled = True
            txtDimensions(c_iWellDiameterIndex).Visible = True
            If cboCategory.Text = "Tip Box" Then
                txtDimensions(c_iWellDiameterIndex).Visible = False
            Else
                txtDimensions(c_iWellDiameterIndex).Visible = True
            End If
        End If
        ' Density ID kept in Tag for saving.
        cboDensity.Tag = rsTmpDensities.Item("ConsumableDensityID").ToString

    End Sub
    ''' <summary>
    ''' Only records the selected manufacturer's ID in Tag for saving.
    ''' </summary>
    Private Sub cboManufacturer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboManufacturer.SelectedIndexChanged

        If IsInitializing Then
            Return
        End If

        ' Row looked up by SelectedIndex, matching the order in which Set_Combo_Box added items.
        Dim rsTmpManufacturer As DataRow = rsManufacturers.Rows(cboManufacturer.SelectedIndex)
        cboManufacturer.Tag = rsTmpManufacturer.Item("ManufacturerID").ToString
    End Sub
    ''' <summary>
    ''' Updates the well-shape picture, recomputes volume and stores the selected shape's ID in Tag
    ''' for saving.
    ''' </summary>
    Private Sub cboWellsShape_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWellsShape.SelectedIndexChanged

        If IsInitializing Then
            Return
        End If

        ' Picture key is the lower-case shape name, the same name matched when computing volume.
        imgWellsShape.Image = imglstWellShape.Images(LCase(cboWellsShape.Text))

        Update_Well_Volume_And_dVdH()
        ' Updated after the volume so Tag always tracks the current selection.
        cboWellsShape.Tag = rsWellsShapes.Rows(cboWellsShape.SelectedIndex).Item("WellsShapeID").ToString()

    End Sub
    ''' <summary>
    ''' Closes without saving; the result of ShowDialog is not checked in the shown code.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Validates, then saves through clsDBInterface. Any raised error, whether from validation,
    ''' CSng or the database call, goes to err_Handler, which shows the message and leaves the
    ''' dialog open for correction.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error GoTo err_Handler

        ' Raises error 1025 or 1026 on incomplete input and may also rewrite the well diameter or
        ' inside dimension fields before they are read below.
        Call Check_Entry_Complete()

        Select Case m_ShowMode
            ' A copy is saved as a new record, so the loaded ID in lblUID is ignored.
            Case enuShowMode.NewConsumable, enuShowMode.CopyConsumable
                ' Tags supply the lookup IDs stored by the selection handlers; CheckState = 1
                ' means Checked. The three top dimensions are converted with CSng, so non-numeric
                ' text there fails here rather than in validation.
                Call istDBInterface.Insert_Consumable((txtName.Text), (txtDescription.Text), (cboCategory.Tag), (cboDensity.Tag), (cboBottomShape.Tag), (cboWellsShape.Tag), (cboManufacturer.Tag), (chkReadOnly.CheckState = 1), (txtDimensions(c_iRowOffsetIndex).Text), (txtDimensions(c_iColumnOffsetIndex).Text), (txtDimensions(c_iWidthIndex).Text), (txtDimensions(c_iLengthIndex).Text), (txtDimensions(c_iHeightIndex).Text), (txtDimensions(c_iWellDiameterIndex).Text), (txtDimensions(c_iWellHeightIndex).Text), (txtPartNumber.Text), (txtDimensions(c_iT2StackingHeightIndex).Text), (txtDimensions(c_iT2StackingOffsetIndex).Text), (txtDimensions(c_iReservoirInsideWidthIndex).Text), (txtDimensions(c_iReservoirInsideLengthIndex).Text), (istMainForm.sUser), CStr(Now), (TxtChangeComment.Text), (chkSource.CheckState = 1), (chkDestination.CheckState = 1), CSng(txtDimensions(c_iTopWidthIndex).Text), CSng(txtDimensions(c_iTopLengthIndex).Text), CSng(txtDimensions(c_iTopHeightIndex).Text))
            Case enuShowMode.EditConsumable

                ' Uses the loaded ID and the original name so a rename still reaches the right
                ' record.
                Call istDBInterface.Update_Consumable((lblUID.Text), (txtName.Text), (txtDescription.Text), (cboCategory.Tag), (cboDensity.Tag), (cboBottomShape.Tag), (cboWellsShape.Tag), (cboManufacturer.Tag), (chkReadOnly.CheckState = 1), (txtDimensions(c_iRowOffsetIndex).Text), (txtDimensions(c_iColumnOffsetIndex).Text), (txtDimensions(c_iWidthIndex).Text), (txtDimensions(c_iLengthIndex).Text), (txtDimensions(c_iHeightIndex).Text), (txtDimensions(c_iWellDiameterIndex).Text), (txtDimensions(c_iWellHeightIndex).Text), (txtPartNumber.Text), (txtDimensions(c_iT2StackingHeightIndex).Text), (txtDimensions(c_iT2StackingOffsetIndex).Text), (txtDimensions(c_iReservoirInsideWidthIndex).Text), (txtDimensions(c_iReservoirInsideLengthIndex).Text), (istMainForm.sUser), CStr(Now), (TxtChangeComment.Text), (chkSource.CheckState = 1), (chkDestination.CheckState = 1), CSng(txtDimensions(c_iTopWidthIndex).Text), CSng(txtDimensions(c_iTopLengthIndex).Text), CSng(txtDimensions(c_iTopHeightIndex).Text), sOriginalConsumableName)
                'Changes made for name change functionality
        End Select

        Me.Close()
        Exit Sub
' Me.Close is skipped on failure, so the user's entries stay in place.
err_Handler:
        mdlTypes.Display_Error_Message(Err)
    End Sub
    ''' <summary>
    ''' Clears every edited flag when the form loads, so category and density defaults may fill the
    ''' fields again until the user types in them.
    ''' </summary>
    Private Sub frmConsumable_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        bRowOffsetEdited = False
        bColumnOffsetEdited = False
        bHeightEdited = False
        bWidthEdited = False
        bLengthEdited = False
        bReservoirInsideLengthEdited = False
        bReservoirInsideWidthEdited = False
    End Sub
    ''' <summary>
    ''' When the reservoir frame is visible, focus that lands on the well diameter (position 7)
    ''' moves on to well height.
    ''' </summary>
    Private Sub txtDimensions_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDimensions.Enter
        Dim Index As Short = txtDimensions.GetIndex(eventSender)

        If FrameReservoir(0).Visible Then
            Select Case Index
                Case 7
                    txtDimensions(c_iWellHeightIndex).Focus()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Records which default-fillable dimension fields the user has typed in; other positions are
    ''' listed with no action.
    ''' </summary>
    Private Sub txtDimensions_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDimensions.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' GetIndex maps the sending text box back to its position in the control array.
        Dim Index As Short = txtDimensions.GetIndex(eventSender)
        Select Case Index
            Case 2
                bHeightEdited = True
            Case 0
                bLengthEdited = True
            Case 1
                bWidthEdited = True
            Case 3
            Case 4
            Case 6
                bRowOffsetEdited = True
            Case 5
                bColumnOffsetEdited = True
            Case 7
            Case 8
            Case 10
                bReservoirInsideLengthEdited = True
            Case 9
                bReservoirInsideWidthEdited = True
            Case 13
            Case 12
            Case 11
        End Select
        ' The key is passed back unchanged; only a null character (code 0) is marked handled and
        ' dropped.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Keeps focus in a dimension field until it holds a non-negative number, then reformats it;
    ''' diameter and well height changes recompute volume.
    ''' </summary>
    Private Sub txtDimensions_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDimensions.Validating
        ' Works on a local copy that is written back at EventExitSub, on every exit path.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim Index As Short = txtDimensions.GetIndex(eventSender)
        On Error GoTo err_Handler
        With txtDimensions(Index)
            ' Negative or non-numeric text is fully selected and the change of focus cancelled, so
            ' the user can retype at once.
            If IsNumeric(.Text) Then
                If CSng(.Text) < 0 Then
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                    Cancel = True
                    GoTo EventExitSub
                End If
                ' Reformats to the display format, so "3" becomes "3.00".
                .Text = Format(CSng(.Text), c_sDimensionsFormat)
                ' Only well diameter (7) and well height (8) feed the volume calculation, so only
                ' they trigger a recomputation.
                If Index = 7 Or Index = 8 Then
                    Update_Well_Volume_And_dVdH()
                End If
            Else
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
                Cancel = True
            End If
        End With
        GoTo EventExitSub
' Any runtime error, e.g. a value too large for Single, is handled like invalid input.
err_Handler:
        With txtDimensions(Index)
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
            Cancel = True
        End With
EventExitSub:
        ' Copies the result back so the framework keeps focus in the field when Cancel is True.
        eventArgs.Cancel = Cancel
    End Sub

#End Region

End Class

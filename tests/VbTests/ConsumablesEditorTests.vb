Imports System.Reflection
Imports MileVia.Shared.Consumables

''' <summary>The consumables editor (frmMain, frmConsumable) against the SQL stand-in, behind the login gate.</summary>
Public Class ConsumablesEditorTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test, but the prepared
    ''' flag in Prepare means the registry values, account file, seeded consumables and notch update
    ''' are written only once per process.
    ''' </summary>
    Public Sub New()
        ConsumablesDatabase.Prepare()
    End Sub

    ''' <summary>
    ''' Builds a 96-well Corning SBS plate with fixed dimensions, stores it through the API and
    ''' reads its ID back by name, so the name must be new: a second plate of the same name would
    ''' return whichever match FindConsumable meets first.
    ''' </summary>
    Private Shared Function AddPlate(name As String, description As String) As String
        Dim plate As New clsConsumable With {.ConsumableName = name, .ConsumableDescription = description, .Category = "SBS Plate",
            .Density = "96", .WellShape = "Circle", .BottomShape = "Flat", .Manufacturer = "Corning", .PartNumber = "P-1",
            .Width = 85.48, .Length = 127.76, .Height = 14.4, .WellsDiameter = 6.4, .WellsDepth = 10.9, .RowOffset = 11.2, .ColumnOffset = 14.4}
        Dim api As New clsConsumablesAPI
        api.AddConsumable(plate)
        ' FindConsumable gives Nothing when the add did not store the row, and reading
        ' ConsumableID then throws, failing the calling test here rather than later.
        Return FindConsumable(name).ConsumableID
    End Function

    ''' <summary>
    ''' Get_All_Consumables fills the array passed in, and the first element is left out of the
    ''' search; the result is Nothing when no name matches, which the input-check test relies on to
    ''' show a rejected name was never saved.
    ''' </summary>
    Friend Shared Function FindConsumable(name As String) As clsConsumable
        Dim all() As clsConsumable = Nothing
        Call New clsConsumablesAPI().Get_All_Consumables(all)
        Return all.Skip(1).FirstOrDefault(Function(c) c.ConsumableName = name)
    End Function

    ''' <summary>
    ''' istMainForm is one window shared by every test that calls this, so login state, tree
    ''' contents and selection carry over between those tests, unlike the windows the browse and
    ''' view tests create and dispose themselves.
    ''' </summary>
    Private Shared Function MainWindow() As frmMain
        If Not istMainForm.Visible Then istMainForm.Show()
        Return istMainForm
    End Function

    ''' <summary>Clicks the tree node of that text, as the operator does.</summary>
    Private Shared Sub ClickNode(main As frmMain, text As String)
        ' First throws if no node has this text, and with duplicate texts the earliest node in the
        ' depth-first walk of AllNodes is clicked.
        Dim node As TreeNode = AllNodes(main.trvConsumables.Nodes).First(Function(n) n.Text = text)
        ' Calls the private click handler by reflection with a left single click at 0,0; renaming
        ' or changing the handler's parameters makes GetMethod return Nothing and the test fail
        ' with a null reference.
        GetType(frmMain).GetMethod("trvConsumables_NodeClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main,
            New Object() {main.trvConsumables, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
    End Sub

    ''' <summary>Reads the tree again, as the window does when it loads.</summary>
    Private Shared Sub Reload(main As frmMain)
        ' Needed when a consumable is added through the API after the shared window has already
        ' built its tree, as in the copy and edit test, or ClickNode would not find the new node.
        GetType(frmMain).GetMethod("Set_Form", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, Nothing)
    End Sub

    ''' <summary>
    ''' Pre-order depth-first walk: each node comes before its children, and every level of the tree
    ''' is reached through the recursion.
    ''' </summary>
    Private Shared Function AllNodes(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>
    ''' Sets name and three dimension boxes by index; with 100, 70 and 30 the add test expects a
    ''' volume of 100 × 70 × 30 = 210000 and an area factor of 100 × 70 = 7000, and the saved
    ''' InsideWidth of 70 ties index 9 to the inside width.
    ''' </summary>
    Private Shared Sub FillReservoir(f As frmConsumable, name As String)
        f.txtName.Text = name
        f.txtDimensions(10).Text = "100"
        f.txtDimensions(9).Text = "70"
        f.txtDimensions(8).Text = "30"
    End Sub

    <Fact>
    Public Sub BrowseShowsCategoryDensityAndNameWithDescription()
        AddPlate("Browse Plate", "a plate to browse")
        RunOnUi(Sub()
                    Using main As New frmMain
                        main.Show()
                        Dim plate As TreeNode = AllNodes(main.trvConsumables.Nodes).First(Function(n) n.Text = "Browse Plate")
                        ' FullPath shows the tree layout: root, then category, then density, then
                        ' the consumable name.
                        Assert.Equal("Consumables\SBS Plate\96\Browse Plate", plate.FullPath)
                        Assert.Contains(AllNodes(main.trvConsumables.Nodes), Function(n) n.FullPath = "Accessories\Tip Wash")
                        ClickNode(main, "Browse Plate")
                        Assert.Equal("a plate to browse", main.txtDescription.Text)
                        ClickNode(main, "Tip Wash")
                        Assert.Equal("Tip wash station", main.txtDescription.Text)
                        ' After an accessory node is selected, Edit stays disabled.
                        Assert.False(main.cmdEdit.Enabled)
                    End Using
                End Sub)
    End Sub

    <Fact>
    Public Sub ViewShowsTheConsumableReadOnlyWithoutLogin()
        AddPlate("View Plate", "to view")
        RunOnUi(Sub()
                    Using main As New frmMain, script As New DialogScript
                        main.Show()
                        ClickNode(main, "View Plate")
                        ' The starting values are chosen so the assertions fail if the
                        ' frmConsumable answer never runs.
                        Dim seen As String = Nothing, editable As Boolean = True
                        script.Answer("frmConsumable", Sub(f)
                                                           Dim dialog = CType(f, frmConsumable)
                                                           seen = dialog.txtName.Text & "|" & dialog.cboCategory.Text & "|" & dialog.cboDensity.Text
                                                           ' The first dimension box being disabled is what
                                                           ' this test takes as the dialog being read-only.
                                                           editable = dialog.txtDimensions(0).Enabled
                                                           dialog.cmdClose.PerformClick()
                                                       End Sub)
                        main.cmdView.PerformClick()
                        Assert.Equal(0, script.Pending)
                        Assert.Equal("View Plate|SBS Plate|96", seen)
                        Assert.False(editable)
                    End Using
                End Sub)
    End Sub

    <Fact>
    Public Sub AddAfterLoginSavesWithPreviewAndUser()
        ' The labels are copied out inside the UI callback and asserted after RunOnUi returns.
        Dim volume As String = Nothing, wellVolume As String = Nothing
        RunOnUi(Sub()
                    Dim main As frmMain = MainWindow()
                    Using script As New DialogScript
                        ' Add asks for a login before the editor opens; alice passes because
                        ' PrepareAccounts put her in Consumables Administrators.
                        script.Answer("LoginForm", Sub(f) LoginAs(f, "alice"))
                        script.Answer("frmConsumable", Sub(f)
                                                           Dim dialog = CType(f, frmConsumable)
                                                           dialog.cboDensity.SelectedIndex = 1
                                                           dialog.txtDimensions(7).Text = "6"
                                                           dialog.txtDimensions(8).Text = "10"
                                                           ' Moving the shape away and back makes the well
                                                           ' volume recompute, since setting a ComboBox to its
                                                           ' current index raises no change event; diameter 6
                                                           ' and depth 10 give π × 3² × 10 ≈ 282.743.
                                                           dialog.cboWellsShape.SelectedIndex = 1
                                                           dialog.cboWellsShape.SelectedIndex = 0
                                                           wellVolume = dialog.lblWellVolume.Text
                                                           ' The saved tree path Reservoir\1 shows that
                                                           ' category index 3 is Reservoir and that density
                                                           ' index 0 in its list is 1.
                                                           dialog.cboCategory.SelectedIndex = 3
                                                           dialog.cboDensity.SelectedIndex = 0
                                                           FillReservoir(dialog, "Added Reservoir")
                                                           dialog.cboWellsShape.SelectedIndex = 0
                                                           ' From FillReservoir's numbers: 210000 shown as
                                                           ' 210.00 ml, with area factor 7000.00.
                                                           volume = dialog.lblReservoirVolume.Text & " ml, " & dialog.lblReservoirdVdHFactor.Text
                                                           dialog.cmdOK.PerformClick()
                                                       End Sub)
                        main.cmdAdd.PerformClick()
                        Assert.Equal(0, script.Pending)
                    End Using
                    Assert.Equal("Logged in User: alice", main.sbToolStripStatusLabel.Text)
                    Assert.Contains(AllNodes(main.trvConsumables.Nodes), Function(n) n.FullPath = "Consumables\Reservoir\1\Added Reservoir")
                End Sub)
        ' These exact Single comparisons hold because every stored value is a whole number.
        Assert.Equal("282.743", wellVolume)
        Assert.Equal("210.00 ml, 7000.00", volume)
        Dim saved As clsConsumable = FindConsumable("Added Reservoir")
        Assert.Equal("alice", saved.ConsumableUserName)
        Assert.Equal(70.0F, saved.InsideWidth)
        Assert.Equal(210000.0F, saved.Volume)
    End Sub

    <Fact>
    Public Sub InputChecksAndDuplicateNameAreReported()
        AddPlate("Taken Name", "")
        ' Each message-box answer records the text, closes the box, then changes the still-open
        ' editor and presses OK again, which raises the next message; the three answers are used
        ' in the order they are added.
        Dim messages As New List(Of String)
        Dim readMessage As Action(Of Form) = Sub(m)
                                                 messages.Add(MessageText(m))
                                                 m.Close()
                                             End Sub
        RunOnUi(Sub()
                    Using script As New DialogScript
                        ' Kept outside the handlers so the later message-box answers can act on
                        ' the same open editor.
                        Dim dialog As frmConsumable = Nothing
                        script.Answer("LoginForm", Sub(f) LoginAs(f, "alice"))
                        script.Answer("frmConsumable", Sub(f)
                                                           dialog = CType(f, frmConsumable)
                                                           FillReservoir(dialog, "")
                                                           dialog.cmdOK.PerformClick()
                                                       End Sub)
                        script.Answer("MessageBoxForm", Sub(m)
                                                                      readMessage(m)
                                                                      FillReservoir(dialog, "Fresh Name")
                                                                      ' The name is now valid, so a zero depth is what
                                                                      ' triggers the all-values message.
                                                                      dialog.txtDimensions(8).Text = "0"
                                                                      dialog.cmdOK.PerformClick()
                                                                  End Sub)
                        script.Answer("MessageBoxForm", Sub(m)
                                                                      readMessage(m)
                                                                      ' Differs from the stored "Taken Name" only in case,
                                                                      ' and it is still reported as a duplicate.
                                                                      FillReservoir(dialog, "taken name")
                                                                      dialog.cmdOK.PerformClick()
                                                                  End Sub)
                        script.Answer("MessageBoxForm", Sub(m)
                                                                      readMessage(m)
                                                                      ' Cancel closes the editor with no fourth message,
                                                                      ' so exactly three are collected.
                                                                      dialog.cmdCancel.PerformClick()
                                                                  End Sub)
                        MainWindow().cmdAdd.PerformClick()
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        Assert.Equal(3, messages.Count)
        Assert.Contains("Please specify consumable's name", messages(0))
        Assert.Contains("Please specify all values", messages(1))
        Assert.Contains("Consumable with same name already exist", messages(2))
        Assert.Null(FindConsumable("Fresh Name"))
    End Sub

    <Fact>
    Public Sub CopyAsAndEditSaveThroughTheDialog()
        Dim id As String = AddPlate("Original Plate", "first text")
        RunOnUi(Sub()
                    Dim main As frmMain = MainWindow()
                    ' The plate was added after the shared window may have loaded, so the tree is
                    ' read again before the node is clicked.
                    Reload(main)
                    ClickNode(main, "Original Plate")
                    Using script As New DialogScript
                        script.Answer("LoginForm", Sub(f) LoginAs(f, "alice"))
                        script.Answer("frmConsumable", Sub(f)
                                                           Dim dialog = CType(f, frmConsumable)
                                                           Assert.Equal("Original Plate", dialog.txtName.Text)
                                                           dialog.txtName.Text = "Copied Plate"
                                                           dialog.cmdOK.PerformClick()
                                                       End Sub)
                        main.cmdCopyAs.PerformClick()
                        ' The original is selected again before Edit so the edit goes to it and
                        ' not to the copy.
                        ClickNode(main, "Original Plate")
                        ' Each action asks for a login again, so a second login answer is queued.
                        script.Answer("LoginForm", Sub(f) LoginAs(f, "alice"))
                        script.Answer("frmConsumable", Sub(f)
                                                           Dim dialog = CType(f, frmConsumable)
                                                           dialog.txtDescription.Text = "second text"
                                                           dialog.cmdOK.PerformClick()
                                                       End Sub)
                        main.cmdEdit.PerformClick()
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        Dim copy As clsConsumable = FindConsumable("Copied Plate")
        ' Copy As stores a new row with a new ID while keeping the original's other fields, such
        ' as description and well diameter.
        Assert.NotEqual(id, copy.ConsumableID)
        Assert.Equal("first text", copy.ConsumableDescription)
        Assert.Equal(6.4F, copy.WellsDiameter)
        Dim api As New clsConsumablesAPI, edited As New clsConsumable, before As New clsConsumable
        api.Get_Consumable(id, edited)
        ' Archived version 1 of the edited row holds the text from before the edit.
        api.Get_ArchivedConsumable(id, 1, before)
        Assert.Equal("second text", edited.ConsumableDescription)
        Assert.Equal("first text", before.ConsumableDescription)
    End Sub

    <Fact>
    Public Sub AccessDeniedForOtherUserChangesNothing()
        Dim countBefore As Integer = 0
        Dim all() As clsConsumable = Nothing
        Call New clsConsumablesAPI().Get_All_Consumables(all)
        ' The count covers the whole array, including the element FindConsumable skips, which is
        ' fine because both counts are taken the same way.
        countBefore = all.Length
        RunOnUi(Sub()
                    Using script As New DialogScript
                        script.Answer("LoginForm", Sub(f) LoginAs(f, "bob"))
                        ' bob logs in but is not in the administrators group, so a message
                        ' answered under the name "Access denied" follows and no editor opens.
                        script.Answer("Access denied", Sub(m) m.Close())
                        MainWindow().cmdAdd.PerformClick()
                        Assert.Equal(0, script.Pending)
                    End Using
                    Assert.Empty(Application.OpenForms.Cast(Of Form).Where(Function(f) TypeOf f Is frmConsumable))
                End Sub)
        Call New clsConsumablesAPI().Get_All_Consumables(all)
        Assert.Equal(countBefore, all.Length)
    End Sub
End Class

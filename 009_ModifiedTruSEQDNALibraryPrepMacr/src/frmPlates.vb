''' <summary>
''' The plates of the reagent workbook: one tab a plate with its deck ID (editable) and one
''' frmReagentControl a reagent column. OK takes the deck IDs back into MapList; Cancel sets Cancel.
''' Both close the dialog with DialogResult.OK.
''' </summary>
Public Class frmPlates
    Inherits Form

    ''' <summary>
    ''' One reagent column of a plate, as passed to BuildPlateInfo. The Load handler passes Column
    ''' less one to frmReagentControl, together with one volume per well.
    ''' </summary>
    Private Class ReagentColumn
        Public PlateName As String
        Public ReagentName As String
        Public Column As Integer
        Public Volumes As List(Of Double)
    End Class

    ''' <summary>
    ''' Keyed by PLATE_NUMBER and sorted, so tabs follow the order of that enum's values, not the
    ''' order plates were added. Within a plate, columns keep the order in which they were added.
    ''' </summary>
    Private ReadOnly m_Columns As New SortedDictionary(Of PLATE_NUMBER, List(Of ReagentColumn))
    ''' <summary>
    ''' Maps each plate name to its deck-ID box. It is rebuilt on every Load and read back by OK. If
    ''' two plate numbers share a name, the later tab's box replaces the earlier one here.
    ''' </summary>
    Private ReadOnly m_DeckIDBoxes As New Dictionary(Of String, TextBox)
    Private m_MapList As Hashtable
    Private m_Cancel As Boolean
    Friend WithEvents tabPlates As TabControl
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        tabPlates = New TabControl With {.Name = "tabPlates", .Location = New Point(12, 12), .Size = New Size(776, 420)}
        ' Unlike the other dialogs, these buttons carry no DialogResult; their click handlers set
        ' it.
        btnOK = New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(592, 444), .Size = New Size(95, 30)}
        btnCancel = New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(693, 444), .Size = New Size(95, 30)}
        Me.Controls.AddRange(New Control() {tabPlates, btnOK, btnCancel})
        Me.ClientSize = New Size(800, 486)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlates"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Plates"
    End Sub

    ''' <summary>Adds a reagent column of a plate; the volumes are copied.</summary>
    Public Sub BuildPlateInfo(ByVal plate As PLATE_NUMBER, ByVal plateName As String, ByVal reagentName As String, ByVal column As Integer, ByVal wellList As List(Of Double))
        ' The first call for a plate creates its list, and that first column's PlateName later
        ' becomes the tab title.
        If Not m_Columns.ContainsKey(plate) Then m_Columns(plate) = New List(Of ReagentColumn)
        ' The well volumes are copied into a new list, so later changes to the caller's list do
        ' not reach the dialog.
        m_Columns(plate).Add(New ReagentColumn With {.PlateName = plateName, .ReagentName = reagentName, .Column = column, .Volumes = New List(Of Double)(wellList)})
    End Sub

    Private Sub frmPlates_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Tabs and boxes are cleared before rebuilding, so showing the form again does not
        ' duplicate pages.
        m_Cancel = False
        tabPlates.TabPages.Clear()
        m_DeckIDBoxes.Clear()
        For Each plate In m_Columns
            ' Each key only exists once BuildPlateInfo has added a column to it, so Value(0) is
            ' always present.
            Dim plateName As String = plate.Value(0).PlateName
            Dim page As New TabPage(plateName) With {.Name = plate.Key.ToString(), .AutoScroll = True}
            Dim deckID As New TextBox With {.Name = "txtDeckID", .Location = New Point(80, 8), .Size = New Size(80, 20)}
            ' The box is prefilled from MapList when that table holds the plate name; otherwise it
            ' starts empty.
            If m_MapList IsNot Nothing AndAlso m_MapList.ContainsKey(plateName) Then deckID.Text = CStr(m_MapList(plateName))
            m_DeckIDBoxes(plateName) = deckID
            page.Controls.Add(New Label With {.Text = "Deck ID:", .Location = New Point(8, 11), .Size = New Size(70, 20)})
            page.Controls.Add(deckID)
            ' Controls run left to right from x = 8 at y = 40, each placed 4 pixels past the
            ' previous one's width. For example, widths of 100 give x = 8, 112 and 216.
            Dim x As Integer = 8
            For Each reagent As ReagentColumn In plate.Value
                Dim control As New frmReagentControl(reagent.ReagentName, reagent.Column - 1, reagent.Volumes)
                control.Location = New Point(x, 40)
                page.Controls.Add(control)
                x += control.Width + 4
            Next
            tabPlates.TabPages.Add(page)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' With no MapList set, typed deck IDs are discarded. Otherwise every plate's trimmed text
        ' is written back, which adds keys for new plates and stores an empty string for a blank
        ' box.
        If m_MapList IsNot Nothing Then
            For Each box In m_DeckIDBoxes
                m_MapList(box.Key) = box.Value.Text.Trim()
            Next
        End If
        m_Cancel = False
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Cancel also closes with DialogResult.OK, so callers must check the Cancel property
        ' rather than the ShowDialog result.
        m_Cancel = True
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Plate name to deck ID.</summary>
    Public Property MapList() As Hashtable
        Get
            Return m_MapList
        End Get
        Set(ByVal value As Hashtable)
            m_MapList = value
        End Set
    End Property

    ''' <summary>
    ''' These three values are stored only; nothing in this form reads them.
    ''' </summary>
    Public Property NumberOfColumns() As Integer
    Public Property NumberOfRows() As Integer
    Public Property NumberOfSamples() As Integer

    Public ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

End Class

' Shows one reagent's name, a column number and a volume per well, with each volume written on a
' button. The constructor and the public update method store the volume list, then fill the labels
' and buttons. A button takes the list entry whose 1-based position equals its Tag. After the
' button texts change, RefreshReagentControl grays out blank buttons and restores their colors
' once they have text again.
Imports MileVia.Shared.Consumables

Public Class frmReagentControl

    Private m_ReagentName As String
    Private m_ColNumber As Integer
    Private m_VolPerWell As Double
    Private m_VolPerWellRemain As Integer
    Private m_VolPerWellList As List(Of Double)
    ''' <summary>
    ''' Keeps each grayed button's earlier color; a button has an entry only while it is gray, so a
    ''' repeat refresh never records gray as its original color.
    ''' </summary>
    Private m_ButtonBackColors As New Dictionary(Of Control, Color)

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByVal reagentName As String, ByVal colNumber As Integer, ByVal volPerWellList As List(Of Double))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_ReagentName = reagentName
        m_ColNumber = colNumber
        m_VolPerWellList = volPerWellList
        UpdateReagentVolumeInAllWells()
    End Sub

    Public Sub UpdateReagentVolumeInAllWells(ByVal volPerWellList As List(Of Double))
        m_VolPerWellList = volPerWellList
        UpdateReagentVolumeInAllWells()
    End Sub

    Private Sub UpdateReagentVolumeInAllWells()
        Dim i As Integer = 0

        ' A null name becomes empty so ToUpper cannot fail.
        If m_ReagentName Is Nothing Then
            m_ReagentName = String.Empty
        End If

        LblReagentName.Text = m_ReagentName.ToUpper
        LblColNumber.Text = m_ColNumber

        For Each ctrl As Control In Me.Controls

            If TypeOf ctrl Is Button Then
                For i = 0 To m_VolPerWellList.Count - 1

                    ' Tag 3 matches index 2, so it takes m_VolPerWellList(2).
                    If ctrl.Tag = i + 1 Then
                        ' A negative entry, such as -1, leaves the button's current text as it is.
                        If m_VolPerWellList(i) >= 0 Then
                            ctrl.Text = m_VolPerWellList(i)
                        End If
                        Exit For
                    End If
                Next
            End If
        Next
        ' This runs after the texts are set, so gray or restored colors match the new volumes.
        RefreshReagentControl()
    End Sub

    Public Property ColumnNumber() As Integer
        Get
            Return m_ColNumber
        End Get
        Set(ByVal Value As Integer)
            m_ColNumber = Value
            LblColNumber.Text = Value
        End Set
    End Property

    Public Property VolumePerWell() As Double
        Get
            Return m_VolPerWell
        End Get
        Set(ByVal value As Double)
            ' This only stores the value; no button changes.
            m_VolPerWell = value
        End Set
    End Property

    Public Property ReagentName() As String
        Get
            Return m_ReagentName
        End Get
        Set(ByVal Value As String)
            m_ReagentName = Value
            ' Unlike the update path, the label shows the name as given, not in upper case.
            LblReagentName.Text = Value
        End Set
    End Property


    Public Sub RefreshReagentControl()
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is Button Then
                ' if the button label is blank then set the button backcolor to gray
                If ctrl.Text.Equals(String.Empty) Or ctrl.Text Is Nothing Then
                    If Not m_ButtonBackColors.ContainsKey(ctrl) Then
                        m_ButtonBackColors(ctrl) = ctrl.BackColor
                    End If
                    ctrl.BackColor = Color.Gray
                ElseIf m_ButtonBackColors.ContainsKey(ctrl) Then
                    ctrl.BackColor = m_ButtonBackColors(ctrl)
                    m_ButtonBackColors.Remove(ctrl)
                End If
            End If
        Next
    End Sub

    Private Sub LblReagentName_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblReagentName.MouseHover
        ' The tooltip shows the stored name in its original case.
        Me.ToolTip1.SetToolTip(Me.LblReagentName, m_ReagentName)
    End Sub

End Class

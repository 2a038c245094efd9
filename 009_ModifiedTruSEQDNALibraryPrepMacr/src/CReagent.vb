' Tracks one reagent's layout on a plate and its volumes. WellList holds a volume per well, and
' InitializeReagentVolume turns it into a row count, a per-well volume and a total. The count of
' positive wells gives NumberOfRows, and the total is that count times NumberOfColumns times the
' per-well volume. UpdateReagentVolume then lowers the remaining per-well volume as liquid is
' drawn. WellList and NumberOfColumns must therefore be set before InitializeReagentVolume is
' called.
Imports System
Public Class CReagent
    ''' <summary>
    ''' Defaults to one column, so a reagent whose column count is never set still gets a nonzero
    ''' sample count and total.
    ''' </summary>
    Private m_NCol As Integer = 1
    Private m_NRow As Integer
    Private m_ColStart As Integer
    Private m_ReagentName As String
    Private m_VolPerWell As Integer
    Private m_TotalVol As Integer
    Private m_VolPerWellRemain As Integer
    Private m_NSamples As Integer
    Private m_IsSpanMultiColumns As Boolean
    Private m_WellList As New List(Of Double)

    Public Property ReagentName() As String
        Get
            Return m_ReagentName
        End Get
        Set(ByVal value As String)
            m_ReagentName = value
        End Set
    End Property
    Public ReadOnly Property TotalVol() As Integer
        Get
            Return m_TotalVol
        End Get
    End Property

    Public Property StartColumn() As Integer
        Get
            Return m_ColStart
        End Get
        Set(ByVal value As Integer)
            m_ColStart = value
        End Set
    End Property

    Public Property NumberOfColumns() As Integer
        Get
            Return m_NCol
        End Get
        Set(ByVal value As Integer)
            m_NCol = value
        End Set
    End Property

    Public Property NumberOfRows() As Integer
        Get
            Return m_NRow
        End Get
        Set(ByVal value As Integer)
            m_NRow = value
        End Set
    End Property

    Public Property VolumePerWell() As Integer
        Get
            Return m_VolPerWell
        End Get
        Set(ByVal value As Integer)
            m_VolPerWell = value
        End Set
    End Property

    Public Property VolumePerWellRemain() As Integer
        Get
            Return m_VolPerWellRemain
        End Get
        Set(ByVal value As Integer)
            m_VolPerWellRemain = value
        End Set
    End Property

    Public Property IsSpanMultiColumns() As Boolean
        Get
            Return m_IsSpanMultiColumns
        End Get
        Set(ByVal value As Boolean)
            m_IsSpanMultiColumns = value
        End Set
    End Property
    Public Property WellList() As List(Of Double)
        Get
            Return m_WellList
        End Get
        Set(ByVal value As List(Of Double))
            m_WellList = value
        End Set
    End Property
    ''' <summary>
    ''' The last positive entry wins as the per-well volume, and it is converted to Integer. Rows
    ''' are added to m_NRow rather than reset, so a second call counts the positive wells again.
    ''' Example: WellList {10, 0, 12} with 2 columns gives 12 per well, 2 rows, 4 samples and a
    ''' total of 48.
    ''' </summary>
    Public Sub InitializeReagentVolume()
        For i As Integer = 0 To Me.WellList.Count - 1
            If Me.WellList(i) > 0 Then
                m_VolPerWell = Me.WellList(i)
                m_NRow = m_NRow + 1
            End If
        Next
        m_VolPerWellRemain = m_VolPerWell
        m_NSamples = m_NCol * m_NRow
        m_TotalVol = m_VolPerWell * m_NSamples
    End Sub
    ''' <summary>
    ''' inputVol is a Double, and the difference is converted to Integer when stored. No lower bound
    ''' is applied, so the remaining volume can go negative.
    ''' </summary>
    Public Sub UpdateReagentVolume(ByVal inputVol As Double)
        Me.VolumePerWellRemain = Me.VolumePerWellRemain - inputVol
    End Sub

End Class

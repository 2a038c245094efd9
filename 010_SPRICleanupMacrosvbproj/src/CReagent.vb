' Tracks how much of one reagent is dispensed per well and in total. The caller fills WellList and
' sets NumberOfColumns before calling InitializeReagentVolume, which derives the row count, the
' per-well volume, the sample count and the total. UpdateReagentVolume then draws down the
' remaining per-well volume after each dispense.
Imports Caliper.PAG.Logging
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Exception
Imports Caliper.Modality.Consumables
Imports Caliper.Modality
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel
Imports PAG = Caliper.PAG
Imports Caliper.PAG.Framework
Imports Caliper.PAG.DeviceInterface.Modalities.BuiltInDeviceControl
Imports Caliper.Modality.Labware.Xml


Public Class CReagent

    Public Sub New()
        m_WellList = New List(Of Double)
    End Sub

    ''' <summary>
    ''' Each positive entry in WellList adds one to the current row count, so a second call counts
    ''' on top of the first. The per-well volume becomes the last positive entry, rounded by CInt.
    ''' For example, {10, 0, 12.6} with one column gives 2 rows, a per-well volume of 13, 2 samples
    ''' and a total of 26. If there are no positive entries, the earlier per-well volume is kept.
    ''' </summary>
    Public Sub InitializeReagentVolume()
        Dim j As Integer = 0
        For termidx As Integer = j To WellList.Count - 1
            If (WellList(termidx) > 0) Then
                'valid number
                m_VolPerWell = CInt(WellList(termidx))
                m_NRow = m_NRow + 1
            End If
        Next
        m_VolPerWellRemain = m_VolPerWell
        m_NSamples = m_NCol * m_NRow
        m_TotalVol = m_VolPerWell * m_NSamples
    End Sub

    ''' <summary>
    ''' There is no lower bound, so the remaining volume can go negative. CInt rounds half to even,
    ''' so 13 minus 2.5 leaves 10.
    ''' </summary>
    Public Sub UpdateReagentVolume(inputVol As Double)
        VolumePerWellRemain = CInt(VolumePerWellRemain - inputVol)
    End Sub
    ''' <summary>
    ''' With the default of one column, the sample count equals the row count.
    ''' </summary>
    Private m_NCol As Integer = 1


    Private m_NRow As Integer
    Public Property NumberOfRows() As Integer
        Get
            Return m_NRow
        End Get
        Set(ByVal value As Integer)
            m_NRow = value
        End Set
    End Property

    Private m_ColStart As Integer
    Private m_ReagentName As String
    Private m_VolPerWell As Integer
    Private m_TotalVol As Integer
    Private m_VolPerWellRemain As Integer
    Private m_NSamples As Integer
    Private m_IsSpanMultiColumns As Boolean
    Private m_WellList As List(Of Double)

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
        Set(ByVal Value As Integer)
            m_NCol = Value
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
        Set(ByVal Value As Boolean)
            m_IsSpanMultiColumns = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing makes InitializeReagentVolume throw when it reads Count.
    ''' </summary>
    Public Property WellList() As List(Of Double)
        Get
            Return m_WellList
        End Get
        Set(ByVal value As List(Of Double))

            m_WellList = value
        End Set
    End Property

End Class

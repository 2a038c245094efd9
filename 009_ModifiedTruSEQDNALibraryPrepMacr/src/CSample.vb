' Holds one sample's transfer data: its IDs, its index assignment, source and destination deck and
' well, and volumes. CReadIndexWorkbook fills SampleID, DestinationWellID, IndexID, IndexName,
' PoolID and SourceWellID from a worksheet row. Through IComparable, sorting a list or array of
' CSample orders it by ascending ConcentrationVolume, and no other field affects that order.
Imports System
Public Class CSample
    Implements IComparable

    Private m_SourceDeckID As CDeckInfo
    Private m_DestinationDeckID As CDeckInfo
    Private m_SampleID As String
    ''' <summary>
    ''' CReadIndexWorkbook sets this to 0 for every sample it reads.
    ''' </summary>
    Private m_PoolID As Integer
    Private m_IndexID As Integer
    Private m_Volume As Double
    Private m_SourceWellID As String
    ''' <summary>
    ''' CReadIndexWorkbook stores the sample ID text here and parses it as a well ID to get the
    ''' destination row and column.
    ''' </summary>
    Private m_DestinationWellID As String
    Private m_IndexName As String
    Private m_SampleDescription As String
    ''' <summary>
    ''' This is the only field CompareTo reads, so changing it after a sort leaves the list out of
    ''' order.
    ''' </summary>
    Private m_ConcVolume As Double

    Public Property SourceDeckID() As CDeckInfo
        Get
            Return m_SourceDeckID
        End Get
        Set(ByVal value As CDeckInfo)
            m_SourceDeckID = value
        End Set
    End Property

    Public Property DestinationDeckID() As CDeckInfo
        Get
            Return m_DestinationDeckID
        End Get
        Set(ByVal value As CDeckInfo)
            m_DestinationDeckID = value
        End Set
    End Property

    Public Property SampleID() As String
        Get
            Return m_SampleID
        End Get
        Set(ByVal value As String)
            m_SampleID = value
        End Set
    End Property

    Public Property PoolID() As Integer
        Get
            Return m_PoolID
        End Get
        Set(ByVal value As Integer)
            m_PoolID = value
        End Set
    End Property

    Public Property IndexID() As Integer
        Get
            Return m_IndexID
        End Get
        Set(ByVal value As Integer)
            m_IndexID = value
        End Set
    End Property

    Public Property Volume() As Double
        Get
            Return m_Volume
        End Get
        Set(ByVal value As Double)
            m_Volume = value
        End Set
    End Property

    Public Property SourceWellID() As String
        Get
            Return m_SourceWellID
        End Get
        Set(ByVal value As String)
            m_SourceWellID = value
        End Set
    End Property

    Public Property DestinationWellID() As String
        Get
            Return m_DestinationWellID
        End Get
        Set(ByVal value As String)
            m_DestinationWellID = value
        End Set
    End Property

    Public Property IndexName() As String
        Get
            Return m_IndexName
        End Get
        Set(ByVal value As String)
            m_IndexName = value
        End Set
    End Property

    Public Property SampleDescription() As String
        Get
            Return m_SampleDescription
        End Get
        Set(ByVal value As String)
            m_SampleDescription = value
        End Set
    End Property

    Public Property ConcentrationVolume() As Double
        Get
            Return m_ConcVolume
        End Get
        Set(ByVal value As Double)
            m_ConcVolume = value
        End Set
    End Property

#Region "IComparable Members"

    ''' <summary>
    ''' Sorts in ascending order of ConcentrationVolume. Equal volumes give 0.
    ''' </summary>
    Public Function CompareTo(ByVal x As Object) As Integer Implements System.IComparable.CompareTo
        ' The implicit cast requires x to be a CSample, and passing Nothing makes the property
        ' read below throw. Example: with Me at 5.0 and x at 7.5 the result is -1, so Me sorts
        ' first.
        Dim xObj As CSample = x

        If xObj.ConcentrationVolume > Me.ConcentrationVolume Then
            Return -1
        ElseIf xObj.ConcentrationVolume.Equals(Me.ConcentrationVolume) Then
            Return 0
        Else
            Return 1
        End If

    End Function

#End Region
End Class

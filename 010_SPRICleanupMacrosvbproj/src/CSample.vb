Imports Caliper.PAG.Logging
Imports System.Exception
Imports Caliper.Modality.Consumables
Imports Caliper.Modality
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel
Imports PAG = Caliper.PAG
Imports Caliper.PAG.Framework
Imports Caliper.PAG.DeviceInterface.Modalities.BuiltInDeviceControl
Imports Caliper.Modality.Labware.Xml

''' <summary>
''' Holds one sample's mapping. ReadBarcode sets both SampleID and DestinationWellID from the
''' sample_well text.
''' </summary>
Public Class CSample
    Implements IComparable

    ''' <summary>
    ''' Both deck fields hold CDeckInfo objects rather than plain numbers, and every property below
    ''' reads and writes its field directly with no checks.
    ''' </summary>
    Private m_SourceDeckID As CDeckInfo
    Private m_DestinationDeckID As CDeckInfo
    ''' <summary>
    ''' Until they are set, the string fields are Nothing and the numeric fields are 0, so a sample
    ''' whose ConcentrationVolume was never set sorts as 0.
    ''' </summary>
    Private m_SampleID As String
    Private m_PoolID As Integer
    Private m_IndexID As Integer
    Private m_Volume As Double
    Private m_SourceWellID As String
    Private m_DestinationWellID As String
    Private m_IndexName As String
    Private m_SampleDescription As String

    ''' <summary>
    ''' Backs ConcentrationVolume, the only value CompareTo looks at when ordering samples.
    ''' </summary>
    Private m_ConcVolume As Double

    Public Property SourceDeckID() As CDeckInfo
        Get
            Return m_SourceDeckID
        End Get
        Set(ByVal value As CDeckInfo)
            ' Stored as given, so Nothing is accepted and later reads of SourceDeckID return it
            ' unchanged.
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

    ''' <summary>
    ''' ReadBarcode always sets this to 0.
    ''' </summary>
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
            ' Volume is separate from ConcentrationVolume and has no effect on sort order.
            m_Volume = value
        End Set
    End Property

    Public Property SourceWellID() As String
        Get
            Return m_SourceWellID
        End Get
        Set(ByVal value As String)
            ' Stored as given, with Nothing or an empty string accepted, so callers must handle
            ' either when reading it back.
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
            ' CompareTo reads this value each time it runs, so changing it after a sort leaves an
            ' already-sorted list out of order until it is sorted again.
            m_ConcVolume = value
        End Set
    End Property

    ''' <summary>
    ''' Orders samples by ConcentrationVolume, smallest first. Equal volumes return 0, and a NaN
    ''' volume compared with a number returns 1.
    ''' </summary>
    Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
        ' An argument that is not a CSample throws InvalidCastException here, and Nothing throws
        ' NullReferenceException on the next line.
        Dim xCast As CSample = CType(x, CSample)
        ' With this sample at 2.5 and x at 4.0, the test holds and -1 puts this sample ahead of x
        ' in an ascending sort.
        If xCast.ConcentrationVolume > Me.ConcentrationVolume Then
            Return -1
        ElseIf xCast.ConcentrationVolume.Equals(Me.ConcentrationVolume) Then
            ' Double.Equals, unlike the = operator, treats two NaN values as equal, so two NaN
            ' volumes return 0 here.
            Return 0
        Else
            ' Reached when x holds the smaller volume, for example this sample at 4.0 and x at
            ' 2.5.
            Return 1
        End If

    End Function

End Class

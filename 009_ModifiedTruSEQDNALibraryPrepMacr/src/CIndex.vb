' Keeps a list of CSample objects together with a barcode-index range, a one-to-one mapping flag
' and source and destination well column starts. Samples are added and removed one at a time and
' found either by SampleID or by IndexID. The list is created lazily by the first AddSample. Until
' then SampleList returns Nothing, and NumberOfSamples and every lookup fail with
' NullReferenceException.
Option Explicit On
Option Strict On
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Public Class CIndex
    Private m_SampleInfo As List(Of CSample)
    Private m_MaxBarcodeIndex As Integer
    Private m_MinBarcodeIndex As Integer
    Private m_IsOneToOneMap As Boolean

    Private m_DestinationWellColumnStart As Integer
    Private m_SourceWellColumnStart As Integer
    Private m_MaxIndexID As Integer
    Private m_MinIndexID As Integer

    ''' <summary>
    ''' A Nothing sample is ignored. Duplicates are not checked, so the same sample can be listed
    ''' twice.
    ''' </summary>
    Public Sub AddSample(ByVal sample As CSample)
        If sample Is Nothing Then
            Exit Sub
        End If

        If m_SampleInfo Is Nothing Then
            m_SampleInfo = New List(Of CSample)()
        End If
        m_SampleInfo.Add(sample)

    End Sub

    ''' <summary>
    ''' Matches on SampleID rather than on the object reference, and removes only the first match.
    ''' The Exit Sub right after Remove is required, because changing a List during For Each makes
    ''' the next loop step throw InvalidOperationException.
    ''' </summary>
    Public Sub RemoveSample(ByVal sample As CSample)
        If m_SampleInfo Is Nothing Then
            Exit Sub
        End If

        If m_SampleInfo.Count <= 0 Or sample Is Nothing Then
            Exit Sub
        End If
        For Each rs As CSample In m_SampleInfo
            If rs.SampleID = sample.SampleID Then
                m_SampleInfo.Remove(rs)
                Exit Sub
            End If
        Next

    End Sub

    Public Function GetSampleBasedOnSampleID(ByVal sampleID As String) As CSample
        Return Me.GetSample(sampleID)

    End Function

    ''' <summary>
    ''' Passes poolID to GetSampleList, which compares it against IndexID.
    ''' </summary>
    Public Function GetListOFSamplePoolID(ByVal poolID As Integer) As List(Of CSample)
        Return Me.GetSampleList(poolID)

    End Function

    ''' <summary>
    ''' Uses the same IndexID comparison as GetListOFSamplePoolID, so both return matching lists for
    ''' the same number.
    ''' </summary>
    Public Function GetListOfSampleBarcodeID(ByVal barcodeID As Integer) As List(Of CSample)
        Return Me.GetSampleList(barcodeID)

    End Function

    ''' <summary>
    ''' Throws before the first AddSample, because the list is still Nothing.
    ''' </summary>
    Public ReadOnly Property NumberOfSamples() As Integer
        Get
            Return m_SampleInfo.Count

        End Get
    End Property

    ''' <summary>
    ''' Always returns a new list, which is empty when nothing matches. Its items are the same
    ''' CSample objects held here, so editing them changes the index's samples.
    ''' </summary>
    Private Function GetSampleList(ByVal srchID As Integer) As List(Of CSample)
        Dim searchList As List(Of CSample) = New List(Of CSample)()
        For Each rs As CSample In m_SampleInfo

            If rs.IndexID = srchID Then
                searchList.Add(rs)
            End If
        Next

        Return searchList

    End Function

    ''' <summary>
    ''' Compares against SampleID and returns the first hit or Nothing.
    ''' </summary>
    Private Function GetSample(ByVal srchString As String) As Modified_TruSEQ_DNA_Library_PrepMacros.vbproj.CSample
        Dim sampleObj As CSample = Nothing
        For Each rs As CSample In m_SampleInfo

            If rs.SampleID = srchString Then
                sampleObj = rs
                Exit For
            End If
        Next

        Return sampleObj

    End Function

    ''' <summary>
    ''' Returns the internal list itself, so adding to or removing from it changes this index
    ''' directly.
    ''' </summary>
    Public ReadOnly Property SampleList() As List(Of CSample)
        Get
            Return m_SampleInfo

        End Get
    End Property

    Public Property MaxBarcodeIndex() As Integer
        Get
            Return m_MaxBarcodeIndex
        End Get
        Set(ByVal Value As Integer)
            m_MaxBarcodeIndex = Value
        End Set
    End Property

    Public Property MinBarcodeIndex() As Integer
        Get
            Return m_MinBarcodeIndex
        End Get
        Set(ByVal Value As Integer)
            m_MinBarcodeIndex = Value
        End Set
    End Property

    Public Property IsOneToOneMap() As Boolean
        Get
            Return m_IsOneToOneMap
        End Get
        Set(ByVal Value As Boolean)
            m_IsOneToOneMap = Value
        End Set
    End Property

    Public Property DestinationWellColumnStart() As Integer
        Get
            Return m_DestinationWellColumnStart
        End Get
        Set(ByVal Value As Integer)
            m_DestinationWellColumnStart = Value
        End Set
    End Property

    Public Property SourceWellColumnStart() As Integer
        Get
            Return m_SourceWellColumnStart
        End Get
        Set(ByVal Value As Integer)
            m_SourceWellColumnStart = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves the list Nothing; AddSample creates it on first use.
    ''' </summary>
    Public Sub New()
        m_SampleInfo = Nothing

    End Sub
End Class

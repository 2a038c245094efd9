' Describes a plate by name, deck ID and row, column and sample counts, and keeps a list of
' CReagent entries added through AddReagent. GetColAndRowByReagentColumn first finds the reagent
' whose StartColumn equals the given column, taking its name, start column and row count. It then
' walks the list again to count that reagent's multi-column entries.
Option Explicit On
Option Strict On
Imports Microsoft.VisualBasic
Public Class CPlateLayout


    Private m_NumberOfCols As Integer
    Private m_NumberOfRows As Integer
    Private m_NumberOfSamples As Integer
    Private m_PlateName As String
    Private m_PlateDeckID As String

    Private m_ReagentList As List(Of CReagent)


    Public Property PlateName() As String
        Get
            Return m_PlateName

        End Get
        Set(ByVal Value As String)
            m_PlateName = Value

        End Set
    End Property

    Public Property PlateDeckID() As String
        Get
            Return m_PlateDeckID
        End Get

        Set(ByVal value As String)
            m_PlateDeckID = value
        End Set

    End Property


    Public Property NumberOfColumns() As Integer
        Get
            Return m_NumberOfCols

        End Get
        Set(ByVal Value As Integer)
            m_NumberOfCols = Value

        End Set
    End Property

    Public Property NumberOfRows() As Integer
        Get
            Return m_NumberOfRows

        End Get
        Set(ByVal Value As Integer)
            m_NumberOfRows = Value

        End Set
    End Property

    Public Property NumberOfSamples() As Integer
        Get
            Return m_NumberOfSamples
        End Get
        Set(ByVal value As Integer)
            m_NumberOfSamples = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the reagent list empty, so AddReagent and the lookups can run straight away.
    ''' </summary>
    Public Sub New()
        If m_ReagentList Is Nothing Then
            m_ReagentList = New List(Of CReagent)()
        Else
            m_ReagentList.Clear()
        End If

    End Sub

    ''' <summary>
    ''' errMessage is cleared but never set. A non-numeric reagentColumn makes CDbl throw instead.
    ''' If no reagent matches, row and aspirateColStart keep whatever the caller passed in.
    ''' </summary>
    Public Sub GetColAndRowByReagentColumn(ByVal reagentColumn As String, ByVal aspirateVol As Double, ByRef row As Integer, ByRef col As Integer, ByRef aspirateColStart As Integer, ByRef errMessage As String)
        Dim reagentName As String = String.Empty
        Dim startRow As String = String.Empty
        errMessage = String.Empty

        For Each reagent As CReagent In m_ReagentList
            If reagent.StartColumn = CDbl(reagentColumn) Then
                reagentName = reagent.ReagentName
                aspirateColStart = reagent.StartColumn
                row = reagent.NumberOfRows
                Exit For

            End If
        Next

        ' col is ByRef and only incremented, so the caller should pass 0. For example, with col 0
        ' and three entries of the found reagent that all span columns, col ends as 3. If the
        ' first matching entry reached does not span columns, col is set to 1 and the loop stops.
        ' If a non-spanning entry comes after two spanning ones, col drops from 2 to 1.
        For Each reagent As CReagent In m_ReagentList
            If reagent.ReagentName = reagentName Then
                If reagent.IsSpanMultiColumns Then
                    col = col + 1
                Else
                    col = 1
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Contains uses Equals, so adding the same instance twice leaves one entry.
    ''' </summary>
    Public Sub AddReagent(ByVal reagent As CReagent)
        If (Not m_ReagentList.Contains(reagent)) Then
            m_ReagentList.Add(reagent)
        End If
    End Sub
End Class

' Holds a point as three Single values, X, Y and Z, behind plain get/set properties with no
' validation or limits. CGantry and CLeftGripper inherit it unchanged. Option Strict forbids
' implicit narrowing, so assigning a Double needs an explicit CSng.
Option Explicit On
Option Strict On

Public Class CCoordinate

    Private m_XCoordinate As Single
    Private m_YCoordinate As Single
    Private m_ZCoordinate As Single

    Public Property XCoordinate() As Single
        Get
            Return m_XCoordinate
        End Get
        Set(ByVal Value As Single)
            m_XCoordinate = Value
        End Set
    End Property


    Public Property YCoordinate() As Single
        Get
            Return m_YCoordinate
        End Get
        Set(ByVal Value As Single)
            m_YCoordinate = Value
        End Set
    End Property

    Public Property ZCoordinate() As Single
        Get
            Return m_ZCoordinate
        End Get
        Set(ByVal Value As Single)
            m_ZCoordinate = Value
        End Set
    End Property

End Class

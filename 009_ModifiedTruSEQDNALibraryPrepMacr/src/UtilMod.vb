''' <summary>
''' Well and file helpers of the add-in. Well IDs and image bytes go through 001's VisionUtilMod.
''' </summary>
Public Module UtilMod

    Private ReadOnly m_VisionUtil As New DeckConfirmation.VisionUtilMod

    ''' <summary>Row and column of a well ID such as "C11" (3, 11); 0 and 0 when it cannot be read.</summary>
    Public Sub GetRowColBasedOnWellID(ByVal wellID As String, ByRef row As Integer, ByRef col As Integer)
        m_VisionUtil.GetRowColBasedOnWellID(wellID, row, col)
    End Sub

    ''' <summary>
    ''' The well of the 96-well index plate that holds an index: indexes run down the columns,
    ''' 1 in A1, 8 in H1, 9 in A2, 96 in H12.
    ''' </summary>
    Public Function GetSourceWellIDFromIndexWell(ByVal indexWell As Integer) As String
        Return "ABCDEFGH".Substring((indexWell - 1) Mod 8, 1) & ((indexWell - 1) \ 8 + 1).ToString()
    End Function

    Public Sub ByteToFile(ByVal fileName As String, ByVal fileBytes() As Byte)
        m_VisionUtil.ByteToFile(fileName, fileBytes)
    End Sub

    Public Sub ImageConversion(ByVal imagePath As String, ByRef imageBytes() As Byte)
        m_VisionUtil.ImageConversion(imagePath, imageBytes)
    End Sub

End Module

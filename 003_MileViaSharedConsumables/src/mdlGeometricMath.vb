' Computes a container's volume and dVdH, the volume per unit of height, from its geometry. The
' reservoir routine treats the inside as a box. The well routine combines a circular or square
' aperture with one of four bottom shapes. Both round Volume to three decimals and leave the
' caller's dVdH unchanged when the height is zero.
Imports MileVia.[Shared].Consumables

Module mdlGeometricMath

    Public Sub Calculate_Volume_and_dVdH_forReservoir(ByVal sngInsideWidth As Single, _
                                                       ByVal sngInsideLength As Single, _
                                                       ByVal sngDepth As Single, _
                                                       ByRef Volume As Single, _
                                                       ByRef dVdH As Single)
        ' Example: inside 10 by 20 with depth 5 gives Volume 1000 and dVdH 200, the floor area.
        Volume = sngInsideWidth * sngInsideLength * sngDepth

        Dim sVol As String
        ' Rounds to three decimals by formatting and parsing back; both steps use the current
        ' culture, so the round trip stays consistent.
        sVol = Format(Volume, "0.000")
        Volume = CSng(sVol)

        If (Not sngDepth = 0) Then
            dVdH = Volume / sngDepth
        End If

    End Sub

    ''' <summary>
    ''' A square well is taken to have a side equal to the diameter, so its cross-section is 4r²
    ''' instead of πr². Angled and spherical bottoms are a bottom of depth r under a straight
    ''' section of height h − r: cone plus cylinder gives πr²(h − 2r/3), and hemisphere plus
    ''' cylinder gives πr²(h − r/3). A conical well is a full cone of height h, and an unmatched
    ''' enum value leaves the volume at 0.
    ''' </summary>
    Public Sub Calculate_Volume_and_dVdH(ByVal sngWellDiameter As Single, _
                                         ByVal sngWellHeight As Single, _
                                         ByVal WellAperture As enumConsumableWellShape, _
                                         ByVal WellShape As enumConsumableWellBottom, _
                                         ByRef Volume As Single, _
                                         ByRef dVdH As Single)
        Dim sngR As Single
        Dim sngH As Single
        Dim lngVolume As Single

        On Error GoTo NoHeight

        sngR = sngWellDiameter / 2
        sngH = sngWellHeight

        Select Case WellShape
            Case enumConsumableWellBottom.CONICAL_BOTTOM
                Select Case WellAperture
                    Case enumConsumableWellShape.CIRCLE_WELL
                        lngVolume = PI * sngR * sngR * sngH / 3
                    Case enumConsumableWellShape.SQUARE_WELL
                        lngVolume = 4 * sngR * sngR * sngH / 3
                End Select
            Case enumConsumableWellBottom.ANGLED_BOTTOM
                Select Case WellAperture
                    Case enumConsumableWellShape.CIRCLE_WELL
                        lngVolume = PI * (sngR * sngR) * (sngH - 2 * sngR / 3)
                    Case enumConsumableWellShape.SQUARE_WELL
                        lngVolume = 4 * (sngR * sngR) * (sngH - 2 * sngR / 3)
                End Select
            Case enumConsumableWellBottom.FLAT_BOTTOM
                Select Case WellAperture
                    Case enumConsumableWellShape.CIRCLE_WELL
                        lngVolume = PI * (sngR * sngR) * sngH
                    Case enumConsumableWellShape.SQUARE_WELL
                        lngVolume = 4 * (sngR * sngR) * sngH
                End Select
            Case enumConsumableWellBottom.SPHERICAL_BOTTOM
                Select Case WellAperture
                    Case enumConsumableWellShape.CIRCLE_WELL
                        lngVolume = PI * (sngR * sngR) * (sngH - sngR / 3)
                    Case enumConsumableWellShape.SQUARE_WELL
                        lngVolume = 4 * (sngR * sngR) * (sngH - sngR / 3)
                End Select

        End Select

        Volume = lngVolume

        Dim sVol As String
        sVol = Format(Volume, "0.000")
        Volume = CSng(sVol)

        ' dVdH uses the unrounded volume, and for a shaped bottom it is the mean cross-section
        ' over the height; example: diameter 6, height 10, circle, flat gives about 282.743 and
        ' dVdH about 28.274, which is πr² with r = 3.
        If (sngH <> 0) Then
            dVdH = lngVolume / sngH
        End If

        Exit Sub

' Reached on a runtime error; it returns the unrounded volume with its ratio to the height.
NoHeight:
        Volume = lngVolume
        dVdH = lngVolume / sngH

    End Sub
End Module

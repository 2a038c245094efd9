' Inherits the X, Y and Z properties of CCoordinate and adds nothing.
Option Explicit On
Option Strict On

Public Class CLeftGripper
    Inherits CCoordinate

End Class

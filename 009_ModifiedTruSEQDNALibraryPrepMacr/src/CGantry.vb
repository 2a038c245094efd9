' Inherits the X, Y and Z properties of CCoordinate and adds nothing.
Option Explicit On
Option Strict On

Public Class CGantry
    Inherits CCoordinate

End Class

''' <summary>
''' Holds shared constants and the application entry point. The lowercase strings name well bottoms
''' and apertures. Each error message is paired with a code offset from 1024, giving 1025, 1026 and
''' 1027. Main runs the module-level main form instance, created when the module is first used,
''' through Application.Run, and Display_Error_Message shows the current Err description in a
''' message box.
''' </summary>
Module mdlTypes
#Region "global constants"
    Public Const c_sCategoryTipBox As String = "Tip Box"

    ' shapes, densities, bottoms and categories with SECS description
    Public Const c_sWellBottomAngled = "angled"
    Public Const c_sWellBottomSpherical = "spherical"
    Public Const c_sWellBottomFlat = "flat"
    Public Const c_sWellBottomConical = "conical"

    Public Const c_sWellShapeCircle = "circle"
    Public Const c_sWellShapeSquare = "square"

#End Region

#Region "error constants"
    Public Const c_iErrorOffset As Short = 1024

    Public Const c_sNameNotSpecified = "Please specify consumable's name"
    Public Const c_iNameNotSpecified As Short = c_iErrorOffset + 1

    Public Const c_sValuesNotSpecified = "Please specify all values"
    Public Const c_iValuesNotSpecified As Short = c_iErrorOffset + 2

    Public Const c_sDuplicateNameSpecified = "Consumable with same name already exist, please enter a different name."
    Public Const c_iDuplicateNameSpecified As Short = c_iErrorOffset + 3

#End Region

#Region "Variables"
    Public istMainForm As New frmMain
#End Region

#Region "Common Routines"
    Public Sub Main()
        Application.Run(istMainForm)
    End Sub

    Public Sub Display_Error_Message(ByRef eError As ErrObject)
        MsgBox(Err.Description, 48)
    End Sub
#End Region

End Module

Option Explicit On

Imports System.IO
''' <summary>
''' Class to aid in detecting violations to the license.lic file
''' </summary>
Friend Class SecurityLicense
    Private Const LICENSE_NAME As String = "Consumables"
    Private DEFAULT_BEHAVIOR As modLicenseUtility.enumLicenseBehavior = modLicenseUtility.enumLicenseBehavior.GetLicenseFromFile
    Private Const USE_MASTER_FILE As Boolean = True

    Private mIsLicenseValid As Boolean
    Private mLicenseHasBeenChecked As Boolean


#Region " Construction "

    ''' <summary>
    ''' Sets default properties
    ''' </summary>
    Private Sub ClassInitialize()
        Select Case DEFAULT_BEHAVIOR
            Case modLicenseUtility.enumLicenseBehavior.AlwaysValid
                mLicenseHasBeenChecked = True
                mIsLicenseValid = True
            Case modLicenseUtility.enumLicenseBehavior.NeverValid
                mLicenseHasBeenChecked = True
                mIsLicenseValid = False
            Case modLicenseUtility.enumLicenseBehavior.GetLicenseFromFile
                mLicenseHasBeenChecked = False
                CheckLicense(My.Application.Info.DirectoryPath + "\DalroViaConsumablesLicense.zlf")
        End Select
    End Sub

    Public Sub New()
        Call ClassInitialize()
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Used to determine license requirements are met as setup based on licensce file exemption.
    ''' </summary>
    ''' <returns>True if license checks are to be performed, else False.</returns>
    Public ReadOnly Property IsLicenseValid() As Boolean
        Get
            If Not mLicenseHasBeenChecked Then Err.Raise(20001, "Consumables License module", "A call must be made to CheckLicense before checking for validity.")
            Return mIsLicenseValid
        End Get
    End Property

    ''' <summary>
    ''' Determines whether .net license checks should be performed.
    ''' </summary>
    ''' <returns>True if license checks are to be performed, else False.</returns>
    Public Function CheckLicense(ByRef filespec As String) As Boolean

        ' Only want to check this one time.
        If Not mLicenseHasBeenChecked Then
            mIsLicenseValid = Not modLicenseUtility.IsLicenseValid(filespec, LICENSE_NAME, USE_MASTER_FILE)
            If mIsLicenseValid Then
                mIsLicenseValid = Not modLicenseUtility.IsLicenseValid(Path.Combine(Environment.GetFolderPath( _
                                        Environment.SpecialFolder.CommonProgramFiles), _
                                        "DalroVia\DalroVia Shared\Consumables\DalroViaConsumablesLicense.zlf"), LICENSE_NAME, USE_MASTER_FILE)
            End If
            mLicenseHasBeenChecked = True
            Return mIsLicenseValid
        Else
            Return mIsLicenseValid
        End If
    End Function

#End Region

End Class

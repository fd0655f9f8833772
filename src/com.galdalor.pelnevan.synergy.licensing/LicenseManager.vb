Imports System.Collections
Imports com.galdalor.pelnevan.synergy.common

''' <summary>
''' Keeps the products that need a license (Synergy itself and each licensed plug-in) and the keys
''' the user has entered for them. Every key is checked by the licence server, on entry and again
''' when LoadLicenses reads the saved keys at start; only accepted keys count.
''' </summary>
Public Class LicenseManager

    Private Shared theInstance As LicenseManager = Nothing
    Private Shared objLock As New Object

    ' Products by licensing GUID, and accepted licenses by key.
    Private ReadOnly dictProducts As New Dictionary(Of String, ProductLicenseInfo)
    Private ReadOnly dictLicenses As New Dictionary(Of String, ProductLicenseInfo)
    Private ReadOnly coreLicense As ProductLicenseInfo

    Public Shared Function getInstance() As LicenseManager
        SyncLock objLock
            If theInstance Is Nothing Then theInstance = New LicenseManager
        End SyncLock
        Return theInstance
    End Function

    ''' <summary>
    ''' Synergy itself needs an activated license: the start checks its core license.
    ''' </summary>
    Public Shared ReadOnly Property isSynergyActivated() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Sub New()
        coreLicense = New ProductLicenseInfo(modCommon.ID_SYNERGY_APP, "Synergy", modCommon.ID_SYNERGY_APP, String.Empty)
        dictProducts.Add(coreLicense.productGuid, coreLicense)
    End Sub

    Public Function getSynergyCoreLicense() As ProductLicenseInfo
        Return coreLicense
    End Function

    ''' <summary>The accepted licenses, by key.</summary>
    Public Function getLicenses() As Dictionary(Of String, ProductLicenseInfo)
        Return dictLicenses
    End Function

    ''' <summary>Every registered product, Synergy first.</summary>
    Public Function getProducts() As ICollection(Of ProductLicenseInfo)
        Return dictProducts.Values
    End Function

    ''' <summary>
    ''' Registers a product. Returns "" when registered, otherwise why not.
    ''' </summary>
    Public Function addProduct(ByVal strId As String, ByVal strName As String, ByVal ver As Version, ByVal strEncryptionKey As String,
                               ByVal strGuid As String, ByVal strFeatures As String) As String
        If dictProducts.ContainsKey(strGuid) Then
            Return String.Format("{0} {1} is not registered for licensing: its licensing GUID '{2}' is already taken by {3}.",
                                 strName, ver, strGuid, dictProducts(strGuid).productName)
        End If
        dictProducts.Add(strGuid, New ProductLicenseInfo(strId, strName, strGuid, strFeatures))
        Return String.Empty
    End Function

    ''' <summary>
    ''' Checks the keys saved for the user (setting Licensing/LicenseKeys, "guid=key" pairs split by
    ''' ";") for the registered products.
    ''' </summary>
    Public Sub LoadLicenses()
        Dim strSaved As String = CStr(SynergySettings.Instance.getValue("Licensing", "LicenseKeys", String.Empty))
        For Each strPair As String In strSaved.Split(";"c)
            Dim nEquals As Integer = strPair.IndexOf("="c)
            If nEquals > 0 AndAlso dictProducts.ContainsKey(strPair.Substring(0, nEquals)) Then
                enterLicenseKey(strPair.Substring(0, nEquals), strPair.Substring(nEquals + 1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A key the user entered for a product. Returns "" when the licence server accepted it,
    ''' otherwise the reason it was refused.
    ''' </summary>
    Public Function enterLicenseKey(ByVal strGuid As String, ByVal strKey As String) As String
        Dim product As ProductLicenseInfo = dictProducts(strGuid)
        Dim strResult As String = product.applyKey(strKey)
        If strResult.Length = 0 Then dictLicenses(strKey) = product
        Return strResult
    End Function

    ''' <summary>
    ''' The keys held for a product; with bValidOnly, only those not expired.
    ''' </summary>
    Public Function getProductLicenseKeys(ByVal strGuid As String, ByVal bValidOnly As Boolean) As ArrayList
        Dim alKeys As New ArrayList
        For Each entry As KeyValuePair(Of String, ProductLicenseInfo) In dictLicenses
            If entry.Value.productGuid = strGuid AndAlso Not (bValidOnly AndAlso entry.Value.isKeyExpired) Then alKeys.Add(entry.Key)
        Next
        Return alKeys
    End Function

    ' A key names no user here, since none is accepted: the user signed on to this machine
    ' stands for the license user, with no email address.
    Public Function getLicenseUser() As String
        Return Environment.UserName
    End Function

    Public Function getLicenseUserFullName() As String
        Return Environment.UserName
    End Function

    Public Function getUserEmail() As String
        Return String.Empty
    End Function

End Class

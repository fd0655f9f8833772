''' <summary>
''' A product registered with the LicenseManager and the license key it holds, if any.
''' </summary>
Public Class ProductLicenseInfo

    Private ReadOnly strProductId As String
    Private ReadOnly strProductName As String
    Private ReadOnly strProductGuid As String
    Private strFeatures As String
    Private strLicenseKey As String = Nothing
    Private dtExpires As Date? = Nothing

    Public Sub New(ByVal strId As String, ByVal strName As String, ByVal strGuid As String, ByVal strFeatureList As String)
        strProductId = strId
        strProductName = strName
        strProductGuid = strGuid
        strFeatures = strFeatureList
    End Sub

    Public ReadOnly Property productId() As String
        Get
            Return strProductId
        End Get
    End Property

    Public ReadOnly Property productName() As String
        Get
            Return strProductName
        End Get
    End Property

    Public ReadOnly Property productGuid() As String
        Get
            Return strProductGuid
        End Get
    End Property

    ''' <summary>The features the key grants; before a key, those the product offers.</summary>
    Public ReadOnly Property features() As String
        Get
            Return strFeatures
        End Get
    End Property

    ''' <summary>Nothing when the product has no key.</summary>
    Public ReadOnly Property licenseKey() As String
        Get
            Return strLicenseKey
        End Get
    End Property

    Public ReadOnly Property isPermanentKey() As Boolean
        Get
            Return strLicenseKey IsNot Nothing AndAlso Not dtExpires.HasValue
        End Get
    End Property

    Public ReadOnly Property isKeyExpired() As Boolean
        Get
            Return dtExpires.HasValue AndAlso dtExpires.Value < Date.Today
        End Get
    End Property

    ''' <summary>Days until the key expires; -1 for no key, a permanent key or an expired one.</summary>
    Public ReadOnly Property daysLeft() As Integer
        Get
            If Not dtExpires.HasValue OrElse isKeyExpired Then Return -1
            Return (dtExpires.Value - Date.Today).Days
        End Get
    End Property

    Public ReadOnly Property expireDay() As String
        Get
            If Not dtExpires.HasValue Then Return String.Empty
            Return dtExpires.Value.ToShortDateString()
        End Get
    End Property

    ''' <summary>
    ''' Has the licence server check the key for this product and takes it when accepted.
    ''' Returns "" when accepted, otherwise the reason it was refused.
    ''' </summary>
    Friend Function applyKey(ByVal strKey As String) As String
        Dim dtKeyExpires As Date? = Nothing
        Dim strKeyFeatures As String = Nothing
        Dim strResult As String = LicenseServer.checkKey(Me, strKey, dtKeyExpires, strKeyFeatures)
        If strResult.Length = 0 Then
            strLicenseKey = strKey
            dtExpires = dtKeyExpires
            strFeatures = strKeyFeatures
        End If
        Return strResult
    End Function

End Class

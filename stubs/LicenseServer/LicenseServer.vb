' Stand-in for the licence server that checks license keys, which is not here.
' It refuses every key, so no key is ever valid.
Friend Class LicenseServer

    ''' <summary>
    ''' Checks a key for a product. Returns "" when the key is accepted, with its expiry date
    ''' (Nothing for a permanent key) and features; otherwise the reason it was refused.
    ''' </summary>
    Public Shared Function checkKey(ByVal product As ProductLicenseInfo, ByVal strKey As String,
                                    ByRef dtExpires As Date?, ByRef strFeatures As String) As String
        Return String.Format("The license server refused the key for {0}.", product.productName)
    End Function

End Class

''' <summary>
''' Plain holder for the proxy settings that LicenseManager serializes to XML. The password is
''' stored encrypted as Base64.
''' </summary>
<Serializable>
Public Class XLASettings

    Public Property XlaUseProxy As Boolean

    Public Property XlaProxy() As String

    Public Property XlaPort() As Integer

    Public Property XlaUseProxyRegistration() As Boolean

    Public Property XlaProxyUserName() As String

    Public Property XlaProxyPassword() As String

End Class

' Handles license activation against a remote license server and the proxy settings used to reach
' it. The constructor loads proxy settings from an XML file under the user's LocalLow folder, and
' SaveSettings writes them back with the proxy password encrypted through XLProtectedPassord.
' Connection applies the proxy to the shared WebClient and probes the server. GetLicenseData
' queries only when that probe succeeds and an ActivationKey is set, then fills the read-only Reg
' properties from the JSON reply. SetLicenseData sends RegCodeId, which stays 0 unless
' GetLicenseData has succeeded first.
Imports System.IO
Imports System.Web.Script.Serialization
Imports System.Xml.Serialization
Imports Microsoft.Win32

Public Class LicenseManager

    ''' <summary>
    ''' Used only by the Connection probe, which assigns the proxy to it and disposes it after each
    ''' successful check.
    ''' </summary>
    Public Client As New Net.WebClient

    ''' <summary>
    ''' SaveSettings fills and serializes this object. GetSettings copies values out of a freshly
    ''' deserialized instance instead of replacing this one.
    ''' </summary>
    Public Settings As New XLASettings
    Private ReadOnly Serializer As New XmlSerializer(GetType(XLASettings))
    Private ReadOnly LocalLowDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData).Replace("Local", "LocalLow") & "\MelraRo\hoaihonorarxla"
    Private ReadOnly XmlFilePath As String = LocalLowDirectory & "\xlasettings.xml"

    Public Sub New()
        MyBase.New()
        ' Loads the settings immediately, so the Xla properties hold saved values or defaults
        ' before any network call.
        Call GetSettings()
    End Sub

#Region "Activation"



    ''' <summary>
    ''' Product code sent to the server. An empty key makes GetLicenseData return without contacting
    ''' the server, and a failed SetLicenseData clears the key.
    ''' </summary>
    Dim mActivationKey As String

    Property ActivationKey() As String
        Get
            Return mActivationKey
        End Get
        Set(ByVal Value As String)
            mActivationKey = Value
        End Set
    End Property

    Dim mRegCodeID As Integer

    ''' <summary>
    ''' Server-assigned id, filled only by GetLicenseData and sent back by SetLicenseData.
    ''' </summary>
    ReadOnly Property RegCodeId() As Integer
        Get
            Return mRegCodeID
        End Get
    End Property

    Dim mRegAllowAHO As Boolean

    ReadOnly Property RegAllowAHO() As Integer
        Get
            Return mRegAllowAHO
        End Get
    End Property

    Dim mRegStatus As Boolean

    ReadOnly Property RegStatus() As Boolean
        Get
            Return mRegStatus
        End Get
    End Property


    Dim mRegExpiration As Date

    ReadOnly Property RegExpiration() As Date
        Get
            Return mRegExpiration
        End Get

    End Property

    Dim mRegLizCount As Integer

    ''' <summary>
    ''' Installation counts reported by the server. Unlike the other Reg values, these have setters,
    ''' so callers can change them locally.
    ''' </summary>
    Property RegLizCount() As Integer
        Get
            Return mRegLizCount
        End Get
        Set(ByVal Value As Integer)
            mRegLizCount = Value
        End Set
    End Property

    Dim mRegLizCountMax As Integer

    Property RegLizCountMax() As Integer
        Get
            Return mRegLizCountMax
        End Get
        Set(ByVal Value As Integer)
            mRegLizCountMax = Value
        End Set
    End Property

    Dim mRegMachineIsValid As Boolean

    ReadOnly Property RegMachineIsValid() As Boolean
        Get
            Return mRegMachineIsValid
        End Get
    End Property

    ''' <summary>
    ''' Reading Connection runs a full network probe first. A failed probe or an empty ActivationKey
    ''' makes the method do nothing.
    ''' </summary>
    Sub GetLicenseData()
        If Me.Connection = True Then

            If Me.ActivationKey = "" Then
                Exit Sub
            End If

            '------------------------------
            'Request Registration data
            '------------------------------
            Try
                Dim MyWebRequest As Net.HttpWebRequest
                Dim myWebResponse As Net.HttpWebResponse = Nothing
                ' MyAddLizenz is fixed at 99 for this read request, while SetLicenseData sends the
                ' caller's value.
                MyWebRequest = Net.WebRequest.Create("https://www.lizenzserver.example/api/getxla4lizenz.php?MyRegCode=" + Me.ActivationKey + "&MyAddLizenz=99&MyMachineName=" + Environment.MachineName)


                '------------------------------
                'Handle Proxy Server
                '------------------------------

                If Me.XlaUseProxy = True Then

                    'Create Proxy instance
                    Dim MyWebProxy As Net.WebProxy = New Net.WebProxy(Me.XlaProxy, Me.XlaPort)

                    ' With registration on, the stored user name and password are used. Otherwise
                    ' the proxy gets the current Windows user's credentials.
                    If Me.XlaUseProxyRegistration = True Then
                        'Grant credentials
                        Dim MyCredentials As Net.NetworkCredential = New Net.NetworkCredential()
                        MyCredentials.UserName = Me.XlaProxyUserName
                        MyCredentials.Password = Me.XlaProxyPassword
                        MyWebProxy.Credentials = MyCredentials
                    Else
                        'Grant current credentials
                        MyWebProxy.UseDefaultCredentials = True
                    End If

                    ' Erforderliche Proxybypassbetrachtung (nicht getestet)
                    ' http://msdn.microsoft.com/de-de/library/system.net.webproxy(v=vs.100).aspx
                    MyWebProxy.BypassProxyOnLocal = True

                    'Assign to Web Request
                    MyWebRequest.Proxy = MyWebProxy

                End If
                ' Ende Handle Proxy Server


                myWebResponse = DirectCast(MyWebRequest.GetResponse(), Net.HttpWebResponse)
                Dim MyReader As StreamReader = New StreamReader(myWebResponse.GetResponseStream())

                'Catch the current response String
                Dim MyResponse As String = MyReader.ReadToEnd()

                'Close Browser- or Webrequest
                myWebResponse.Close()
                myWebResponse.Dispose()

                'Deserialize to Dictionary data store
                Dim jss As New JavaScriptSerializer()
                ' The reply must be a JSON object. Any other JSON value fails the conversion to a
                ' Dictionary and ends in the Catch.
                Dim data As Dictionary(Of String, Object) = jss.DeserializeObject(MyResponse)

                ' Fields are read in this order. A missing key or unconvertible value throws,
                ' which keeps the fields already updated, leaves later ones at their previous
                ' values and shows the not-found message.
                mRegCodeID = CInt(CStr(data.Item("id")))
                mRegStatus = CBool(data.Item("RegStatus"))
                mRegExpiration = CDate(data.Item("Expiration"))
                mRegLizCount = CInt(data.Item("Installationen"))
                mRegLizCountMax = CInt(data.Item("InstallationenMax"))
                mRegAllowAHO = CBool(data.Item("RegAllowAHO"))
                mRegMachineIsValid = CBool(data.Item("MachineIsValid"))

            Catch ex As Exception
                MsgBox("Zu dem angegebenen Produktcode wurden keine Lizenzdaten gefunden.", vbExclamation, My.Resources.MsgLizenz)
            End Try

            '------------------------------------
            'Set Datetime for Update check
            '------------------------------------
            Try
                ' The update-check timestamp is written even when the license request failed, but
                ' only if the registry key already exists, because the key is opened, not created.
                Dim MyNewRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)

                If Not MyNewRegistryKey Is Nothing Then
                    MyNewRegistryKey.SetValue("IOSuccess", DateTime.Now)
                    MyNewRegistryKey.Close()
                End If
            Catch ex As Exception
                MsgBox("Fehler bei der Übertragung der Lizenzdaen. " & ex.ToString, vbExclamation, My.Resources.MsgLizenz)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Reports a license change for this machine. The value goes out as MyAddLizenz and MyStatement
    ''' defaults to 1. Only success of the request matters, since the response body is never read.
    ''' </summary>
    Sub SetLicenseData(ByVal value As Int16, Optional ByVal MyStatement As Int16 = 1)
        Try
            ' Request und WebRequest festlegen
            Dim LizRequest As Net.HttpWebRequest
            LizRequest = Net.WebRequest.Create("https://www.lizenzserver.example/api/setxla4lizenz.php?MyRegCode=" + Me.ActivationKey + "&MyAddLizenz=" + CStr(value) + "&MyAddLizenzID=" + CStr(Me.RegCodeId) + "&MyMachineName=" + Environment.MachineName + "&MyStatement=" + CStr(MyStatement))

            ' Proxy einbauen
            If Me.XlaUseProxy = True Then
                ' Proxykonfiguration festlegen
                Dim MyWebProxy As Net.WebProxy = New Net.WebProxy(Me.XlaProxy, Me.XlaPort)
                If Me.XlaUseProxyRegistration = True Then
                    'Grant credentials
                    Dim MyCredentials As Net.NetworkCredential = New Net.NetworkCredential()
                    MyCredentials.UserName = Me.XlaProxyUserName
                    MyCredentials.Password = Me.XlaProxyPassword
                    MyWebProxy.Credentials = MyCredentials
                Else
                    'Grant current credentials
                    MyWebProxy.UseDefaultCredentials = True
                End If
                MyWebProxy.BypassProxyOnLocal = True

                'Assign to Web Request
                LizRequest.Proxy = MyWebProxy
            End If
            ' Ende Proxy

            Dim LizResponse As Net.HttpWebResponse
            ' GetResponse throws on an HTTP error status as well as on a network failure, so both
            ' reach the Catch, which clears ActivationKey.
            LizResponse = LizRequest.GetResponse()
            LizResponse.Close()
            LizResponse.Dispose()

        Catch ex As Exception
            MsgBox("Fehler beim Lizensieren.", vbExclamation, My.Resources.MsgLizenz)
            Me.ActivationKey = ""
        End Try
    End Sub



#End Region

#Region "Settings"

    ' Connection mit neu integriert
    Public ReadOnly Property Connection As Boolean
        Get

            ' Each read sets TLS 1.2 for the whole process and makes a real request, so every read
            ' costs a network round trip.
            Try
                '----------------------------------------------
                ' Use updated proxy settings from Options form
                '----------------------------------------------
                If Me.XlaUseProxy = True Then

                    'Create Proxy instance
                    Dim MyWebProxy As Net.WebProxy = New Net.WebProxy(Me.XlaProxy, Me.XlaPort)

                    If Me.XlaUseProxyRegistration = True Then
                        'Grant credentials
                        Dim MyCredentials As Net.NetworkCredential = New Net.NetworkCredential()
                        MyCredentials.UserName = Me.XlaProxyUserName
                        MyCredentials.Password = Me.XlaProxyPassword
                        MyWebProxy.Credentials = MyCredentials
                    Else
                        'Grant current credentials
                        MyWebProxy.UseDefaultCredentials = True
                    End If

                    ' Erforderliche Proxybypassbetrachtung (nicht getestet)
                    ' http://msdn.microsoft.com/de-de/library/system.net.webproxy(v=vs.100).aspx
                    MyWebProxy.BypassProxyOnLocal = True

                    'Assign Proxy to Web Client
                    Client.Proxy = MyWebProxy

                End If
                ' Ende Handle Proxy Server Connection

                ' Alternative SSL-Protokoll
                System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

                ' Check Connection
                Client.OpenRead("https://www.lizenzserver.example")
                ' Close Connection
                Client.CancelAsync()
                Client.Dispose()
                Return True

            Catch ex As Exception
                ' Any failure, such as a proxy error or an unreachable server, yields False
                ' instead of an exception.
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Working copies of the settings. GetSettings fills them, SaveSettings persists them, and the
    ''' password is held here in plain form.
    ''' </summary>
    Public Property XlaUseProxy As Boolean

    Public Property XlaProxy() As String

    Public Property XlaPort() As Integer

    Public Property XlaUseProxyRegistration() As Boolean

    Public Property XlaProxyUserName() As String

    Public Property XlaProxyPassword() As String

#End Region

#Region "Settings.Save"

    ''' <summary>
    ''' Copies the working values into Settings and normalizes unused entries. Without a proxy, the
    ''' host is cleared and the port is reset to 8080. Without proxy registration, the user name and
    ''' password are cleared.
    ''' </summary>
    Public Sub SaveSettings()
        '------------------------
        ' Application Settings
        '------------------------
        Dim MyEncrypt As New XLProtectedPassord

        Dim MySettings As XLASettings = Me.Settings

        MySettings.XlaUseProxy = Me.XlaUseProxy

        If Me.XlaUseProxy = True Then
            MySettings.XlaProxy = Me.XlaProxy
            MySettings.XlaPort = Me.XlaPort
            MySettings.XlaUseProxyRegistration = Me.XlaUseProxyRegistration
        Else
            MySettings.XlaProxy = ""
            MySettings.XlaPort = 8080
            MySettings.XlaUseProxyRegistration = False
        End If

        If Me.XlaUseProxyRegistration = True Then
            MySettings.XlaProxyUserName = Me.XlaProxyUserName
            If Me.XlaProxyPassword <> "" Then
                ' The password is encrypted with DPAPI for the current user and stored as Base64,
                ' so only the same Windows user can decrypt it.
                MySettings.XlaProxyPassword = Convert.ToBase64String(MyEncrypt.Verschlüsseln(Me.XlaProxyPassword))
            Else
                MySettings.XlaProxyPassword = ""
            End If
        Else
            MySettings.XlaProxyUserName = ""
            MySettings.XlaProxyPassword = ""
        End If


        ' Serialize settings in XML stream
        If Not Directory.Exists(LocalLowDirectory) Then
            ' Runs on the first save. CreateDirectory also creates any missing parent folders.
            Directory.CreateDirectory(LocalLowDirectory)
        End If

        ' StreamWriter overwrites an existing file, so each save replaces the whole settings file.
        Using writer = New StreamWriter(XmlFilePath)
            Serializer.Serialize(writer, Settings)
        End Using

    End Sub


#End Region

#Region "Settings.Get"

    ''' <summary>
    ''' Without a saved file, every setting falls back to the defaults SaveSettings writes when no
    ''' proxy is used: empty host, port 8080 and no credentials.
    ''' </summary>
    Public Sub GetSettings()
        '------------------------
        ' Application Settings
        '------------------------

        Dim MyEncrypt As New XLProtectedPassord

        ' Deserialize settings from XML stream
        If File.Exists(XmlFilePath) Then
            Using reader = New StreamReader(XmlFilePath)
                Dim Savefile = DirectCast(Serializer.Deserialize(reader), XLASettings)
                With Savefile
                    Me.XlaUseProxy = .XlaUseProxy
                    Me.XlaProxy = .XlaProxy
                    Me.XlaPort = .XlaPort
                    Me.XlaUseProxyRegistration = .XlaUseProxyRegistration
                    Me.XlaProxyUserName = .XlaProxyUserName
                    Me.XlaProxyPassword = .XlaProxyPassword
                    If Me.XlaProxyPassword <> "" Then
                        ' Reverses SaveSettings by decoding the Base64 and then decrypting with
                        ' DPAPI. A password saved by another Windows user fails to decrypt and
                        ' becomes an empty string after an error box.
                        Me.XlaProxyPassword = MyEncrypt.Entschlüsseln(Convert.FromBase64String(.XlaProxyPassword))
                    Else
                        Me.XlaProxyPassword = ""
                    End If
                End With
            End Using
        Else
            Me.XlaUseProxy = False
            Me.XlaProxy = ""
            Me.XlaPort = 8080
            Me.XlaUseProxyRegistration = False
            Me.XlaProxyUserName = ""
            Me.XlaProxyPassword = ""
        End If

    End Sub

#End Region

End Class

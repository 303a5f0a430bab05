' Holds the settings that the program's service calls share (credentials, certificate location,
' regional and intermediary codes, service addresses), plus three helpers that read them.
' CriptaStringa loads the certificate named in pubCertURL and returns the RSA-encrypted,
' Base64-encoded form of a string, or an empty string when anything fails. MessaggioErroreWS turns
' the exception chain of a failed service call into an uppercase Italian message for the user. It
' picks which credentials to name from pubIntermediario and quotes pubLogin.
' GetVersionFromRegistry lists the .NET Framework setup entries in the registry to the console and
' warns when none of them is 4.5 or later.
Imports System.IO
Imports System.ServiceModel
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Text
Imports System.Xml
Imports Microsoft.Win32

Module ModPublic

    Public pubTestMode As Boolean = False   'Solo per Test a TRUE

    Public pubPathAzi As String = ""
    Public pubLicenza As String = "00"
    Public pubAZANNO As String = ""

    Public pubFileLog As String = ""

    Public pubDiscoDiLavoro As String = "C"

    ''' <summary>
    ''' The path starts at the colon, with no drive letter in front of it.
    ''' </summary>
    Public pubCertPath As String = ":\FENDENIX\PUBLIC\SanitelCF.cer"
    Public pubCertURL As String = ""
    Public pubLogin As String = "PROVAX00X00X000Y"  ' login WebService
    Public pubPassword As String = "PASSWORD_PLACEHOLDER" ' PassWord WebService
    Public pubPincode As String = "1234567890"  ' pincode utente
    Public pubProtocollo As String = ""

    Public pubCFProprietario As String = "PROVAX00X00X000Y"    ' CODICE FISCALE DEL PROPRIETARIO

    Public pubPinCodeCriptato As String = ""
    Public pubURLAllegatoZIP As String = ""
    Public pubCodiceAsl As String = ""
    Public pubCodiceRegione As String = ""

    Public pubCodiceSSA As String = ""
    Public pubMedicoStruttura As String = ""
    ''' <summary>
    ''' When True, MessaggioErroreWS tells the user to check the intermediary's Entratel credentials
    ''' instead of the Sistema TS login and password.
    ''' </summary>
    Public pubIntermediario As Boolean = False
    Public pubCodFiscIntermediario As String = ""
    Public pubSedeIntermediario As String = ""

    ' url servizi
    Public pubWebServicePDFURL As String = ""
    Public pubWebServiceURL As String = ""

    Public pubWebServiceEsitoURL As String = ""
    Public pubWebServiceDettErroriURL As String = ""

    ''' <summary>
    ''' Encrypts with the public key of the certificate file in pubCertURL, not pubCertPath.
    ''' Failures are reported in a message box rather than thrown, so callers must treat an empty
    ''' result as failure.
    ''' </summary>
    Public Function CriptaStringa(stringToEncrypt As String) As String
        '******************************************************************
        'Per la spesa farmaceutica
        'Criptazione della password 
        '******************************************************************

        CriptaStringa = ""
        Dim encryptedString As String = ""


        ' load PA-certificate
        If Not File.Exists(pubCertURL) Then
            MessageBox.Show("FILE CERTIFICATO NON TROVATO !" & vbCr & vbCr & pubCertURL)
            Exit Function
        End If

        Dim PaCertificate As New X509Certificate2(pubCertURL)
        If PaCertificate Is Nothing Then
            MessageBox.Show("FILE CERTIFICATO NON VALIDO !" & vbCr & vbCr & pubCertURL)
            Exit Function
        End If

        ' get Public Key from Certificate
        Dim rsa As RSACryptoServiceProvider = PaCertificate.PublicKey.Key

        Try

            ' encrypting String
            If stringToEncrypt.Trim <> "" Then
                Dim rsaStringAsByte() As Byte = System.Text.Encoding.UTF8.GetBytes(stringToEncrypt)
                encryptedString = Convert.ToBase64String(rsa.Encrypt(rsaStringAsByte, False))
            End If


        Catch e As CryptographicException
            MessageBox.Show(e.Message, e.GetType().ToString(), _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.GetType().ToString(), _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return encryptedString
    End Function

    ''' <summary>
    ''' Walks the whole InnerException chain and adds one "- Type: message" line per exception.
    ''' Along the way it raises flags by category, then picks a single headline from them in a fixed
    ''' order of precedence.
    ''' </summary>
    Function MessaggioErroreWS(ex As Exception) As String

        Dim isMessageSecurityException As Boolean = False
        Dim isProtocolException As Boolean = False
        Dim isEndpointNotFoundException As Boolean = False
        Dim isTimeoutException As Boolean = False

        Dim faultMessage As String = ""
        Dim exMessage As String = ""

        Dim currEx As Exception
        currEx = ex

        While Not currEx Is Nothing

            exMessage += "- " & currEx.[GetType]().Name & ": " & currEx.Message + vbCrLf

            If TypeOf currEx Is System.ServiceModel.Security.MessageSecurityException Then
                isMessageSecurityException = True
            End If

            If TypeOf currEx Is System.ServiceModel.ProtocolException Then
                isProtocolException = True
            End If

            ' A malformed XML reply is treated like a protocol error.
            If TypeOf currEx Is System.Xml.XmlException Then
                isProtocolException = True
            End If

            If TypeOf currEx Is System.ServiceModel.EndpointNotFoundException Then
                isEndpointNotFoundException = True
            End If

            If TypeOf currEx Is System.TimeoutException Then
                isTimeoutException = True
            End If

            ' The value is overwritten on each match, so when faults are nested the innermost
            ' fault's message is the one kept.
            If TypeOf currEx Is System.ServiceModel.FaultException Then
                faultMessage = currEx.Message
            End If

            ' HTTP 401 or 403 counts as a security failure, and a DNS or connection failure counts
            ' as an unreachable endpoint. Example: a CommunicationException wrapping a 401
            ' WebException adds two detail lines plus "(HTTP 401 Unauthorized)" and selects the
            ' access-denied headline.
            If TypeOf currEx Is WebException Then
                Dim wex As WebException = CType(currEx, WebException)
                Dim httpResp As HttpWebResponse = TryCast(wex.Response, HttpWebResponse)
                If httpResp IsNot Nothing Then
                    exMessage += "  (HTTP " & (CInt(httpResp.StatusCode)).ToString() & " " & httpResp.StatusDescription & ")" + vbCrLf
                    If httpResp.StatusCode = HttpStatusCode.Unauthorized OrElse httpResp.StatusCode = HttpStatusCode.Forbidden Then
                        isMessageSecurityException = True
                    End If
                End If
                If wex.Status = WebExceptionStatus.NameResolutionFailure OrElse wex.Status = WebExceptionStatus.ConnectFailure Then
                    isEndpointNotFoundException = True
                End If
            End If

            currEx = currEx.InnerException
        End While

        Dim msgCredenzialiWS As String = "CREDENZIALI SISTEMA TS (LOGIN E PASSWORD)"
        If pubIntermediario Then
            msgCredenzialiWS = "CREDENZIALI ENTRATEL DELL'INTERMEDIARIO (UTENTE E PASSWORD)"
        End If

        ' Precedence runs security, protocol, endpoint, timeout, fault text, then a generic
        ' message. An exception chain that raises several flags gets only the first matching
        ' headline.
        Dim displM As String
        If isMessageSecurityException Then
            displM = "ACCESSO NEGATO: LOGIN O PASSWORD ERRATI." & vbCrLf & _
                    "VERIFICARE LE " + msgCredenzialiWS & "." & vbCrLf & _
                    "LOGIN UTILIZZATO: " & pubLogin
        ElseIf isProtocolException Then
            displM = "IL SERVIZIO HA RISPOSTO CON UN MESSAGGIO NON VALIDO." & vbCrLf & _
                    "CAUSA PIU' PROBABILE: LOGIN O PASSWORD ERRATI (O UTENTE NON ABILITATO AL SERVIZIO)." & vbCrLf & _
                    "VERIFICARE LE " + msgCredenzialiWS + "." & vbCrLf & _
                    "LOGIN UTILIZZATO: " & pubLogin
        ElseIf isEndpointNotFoundException Then
            displM = "SERVIZIO NON RAGGIUNGIBILE: VERIFICARE LA CONNESSIONE A INTERNET."
        ElseIf isTimeoutException Then
            displM = "IL SERVIZIO NON HA RISPOSTO IN TEMPO: RIPROVARE PIU' TARDI."
        ElseIf faultMessage <> "" Then
            displM = "IL SERVIZIO HA SEGNALATO UN ERRORE: " & faultMessage
        Else
            displM = "ERRORE DURANTE LA CHIAMATA AL SERVIZIO."
        End If

        ' Every category is followed by the full technical detail built above.
        Return displM + vbCrLf + vbCrLf + _
                         "DETTAGLIO TECNICO:" + vbCrLf + exMessage

    End Function


    ''' <summary>
    ''' Only the grandchild keys under a "v..." key are tested against 4.5. That happens only when
    ''' the "v..." key itself has no Version value. Everything else is just written to the console.
    ''' </summary>
    Public Sub GetVersionFromRegistry()

        Dim CodeBuono As Boolean = False

        ' Opens the registry key for the .NET Framework entry.
        Using NDPRegKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Default).OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\")

            ' http://msdn.microsoft.com/en-us/library/hh925568(v=vs.110).aspx

            Dim SP As String = ""
            Dim Install As String = ""
            Dim Versione As String = ""


            For Each Cod In NDPRegKey.GetSubKeyNames()
                If Cod.StartsWith("v") Then
                    Dim RegKey = NDPRegKey.OpenSubKey(Cod)
                    Versione = DirectCast(RegKey.GetValue("Version", ""), String)
                    SP = RegKey.GetValue("SP", "").ToString()
                    Install = RegKey.GetValue("Install", "").ToString()
                    If Install = "" Then
                        'No install info; it must be in a child subkey.
                        Console.WriteLine(Cod + "  " + Versione)
                    Else
                        If Not (SP = "") AndAlso Install = "1" Then
                            Console.WriteLine(Cod + "  " + Versione + "  SP" + SP)
                        End If

                    End If

                    If Versione = "" Then
                        ' No version info in this sub-key, Go explore 
                        For Each Cod2 In RegKey.GetSubKeyNames()
                            Dim Cod2_RegKey = RegKey.OpenSubKey(Cod2)
                            Versione = DirectCast(Cod2_RegKey.GetValue("Version", ""), String)
                            If Not (Versione = "") Then
                                SP = Cod2_RegKey.GetValue("SP", "").ToString()
                            End If

                            Install = Cod2_RegKey.GetValue("Install", "").ToString()

                            Console.WriteLine("NAME: " + Versione)

                            ' Determina l'Installazione della versione più Aggiornata 
                            If Val(Left(Versione, 3)) >= 4.5 Then
                                CodeBuono = True
                            End If

                            If Install = "" Then
                                ' No install info; 
                                Console.WriteLine(Cod + "  " + Versione)
                            Else
                                If Not (SP = "") AndAlso Install = "1" Then
                                    Console.WriteLine("  " + Cod2 + "  " + Versione + "  SP" + SP)
                                ElseIf Install = "1" Then
                                    Console.WriteLine("  " + Cod2 + "  " + Versione)
                                End If

                            End If

                            Cod2_RegKey.Close()
                        Next
                    End If

                    RegKey.Close()
                End If

            Next

        End Using

        ' The warning is shown only after every entry has been checked. The method returns
        ' normally either way.
        If Not CodeBuono Then
            MessageBox.Show("NECESSARIO MICROSOFT NETFRAME 4.5  !", "ERRORE")
        End If


    End Sub


End Module

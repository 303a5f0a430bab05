Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports InvioRicSOGEI
Imports Xunit

''' <summary>
''' Starts Form_Main with command-line arguments and checks both its fields and the shared ModPublic
''' values it derives from them.
''' </summary>
Public Class FormMainTests
    ''' <summary>
    ''' The certificate holds the private key that decrypts the PIN as the program encrypts it. It
    ''' is resolved from the test output directory, five levels up.
    ''' </summary>
    Private Shared ReadOnly ChiaveSanitel As String = Path.Combine(AppContext.BaseDirectory, "../../../../../stubs/SistemaTS/certs/sanitel.pfx")

    Private Shared Function DecriptaPin(criptato As String) As String
        Dim certificato As New X509Certificate2(ChiaveSanitel, "", X509KeyStorageFlags.Exportable)
        ' Decrypt with False uses PKCS#1 v1.5 padding instead of OAEP. The label holds the
        ' ciphertext as Base64, so it is decoded before decryption and read as UTF-8 afterwards.
        Dim rsa = CType(certificato.PrivateKey, Security.Cryptography.RSACryptoServiceProvider)
        Return Text.Encoding.UTF8.GetString(rsa.Decrypt(Convert.FromBase64String(criptato), False))
    End Function

    <Fact>
    Public Sub StartFillsTheWindowFromItsArguments()
        ' With the working drive resolving to "/" in these runs, the log folder named by #PATH# is
        ' "/:/SMART.EUR/AZ07", and it has to exist.
        Directory.CreateDirectory("/:/SMART.EUR/AZ07")
        ' After the drive, owner code and zip path, each option has the form #KEY#value. The
        ' lowercase owner code is expected back in uppercase.
        Dim finestra = AvviaMain("C", "prvmra80a01h501u", "/tmp/invio.zip", "#MEDSTRU#S", "#CODASL#201", "#CODREG#120", "#CODSSA#999999",
                                 "#PATH#AZ07\", "#ANNO#24", "#CODINTERM#TSTTST70A01H501X", "#LIC#00")
        Assert.Equal("PRVMRA80A01H501U", finestra.txtCFProp.Text)
        Assert.Equal("/tmp/invio.zip", ModPublic.pubURLAllegatoZIP)
        Assert.True(finestra.RBFarmaciaStruttura.Checked)
        Assert.Equal({"201", "120", "999999"}, {finestra.txtASL.Text, finestra.txtCodRegione.Text, finestra.txtCodSSA.Text})
        Assert.True(finestra.CBIntermediario.Checked)
        Assert.Equal("TSTTST70A01H501X-000", finestra.txtSedeIntermediario.Text)
        Assert.False(finestra.GBIntermediario.Enabled)
        ' The log name combines the #PATH# folder with #ANNO#: "AZ07\" and "24" give ___TS24.log.
        Assert.Equal("/:\FENDENIX\PUBLIC\SanitelCF.cer", ModPublic.pubCertURL)
        Assert.Equal("/:\SMART.EUR\AZ07\___TS24.log", ModPublic.pubFileLog)
        ' A structure sends without "/entrate/" even through an intermediary.
        Assert.Equal("https://invioSS730p.sanita.finanze.it/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort", ModPublic.pubWebServiceURL)
        finestra.Dispose()
    End Sub

    <Fact>
    Public Sub TestModeAndSwitchesChangeCredentialsAndEndpoints()
        Dim finestra = AvviaMain("C", "PRVMRA80A01H501U", "/tmp/invio.zip")
        ' Without #MEDSTRU#S, the doctor option is the one selected.
        Assert.True(finestra.RBMedico.Checked)
        Assert.Equal("https://invioSS730p.sanita.finanze.it/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service", ModPublic.pubWebServiceEsitoURL)
        ' Test mode is expected to change the login, the encrypted PIN and the service addresses
        ' together.
        finestra.chkTestMode.Checked = True
        Assert.Equal("PROVAX00X00X000Y", finestra.txtLogin.Text)
        Assert.Equal("1234567890", DecriptaPin(finestra.lblPINCriptato.Text))
        Assert.Equal("https://invioSS730pTest.sanita.finanze.it/Ricevute730ServiceWeb/ricevutePdf", ModPublic.pubWebServicePDFURL)
        ' Through an intermediary, the login becomes the intermediary's code and the
        ' outcome-service paths gain the "/entrate/" segment.
        finestra.CBIntermediario.Checked = True
        Assert.Equal("TSTTST70A01H501X", finestra.txtLogin.Text)
        Assert.True(ModPublic.pubIntermediario)
        Assert.Equal("https://invioSS730pTest.sanita.finanze.it/entrate/EsitoStatoInviiWEB/DettaglioErrori730Service", ModPublic.pubWebServiceDettErroriURL)
        ' Switching both off is expected to restore the owner code and the production address and
        ' to clear the password.
        finestra.CBIntermediario.Checked = False
        finestra.chkTestMode.Checked = False
        Assert.Equal("", finestra.txtPassword.Text)
        Assert.Equal("PRVMRA80A01H501U", finestra.txtCFProp.Text)
        Assert.Equal("https://invioSS730p.sanita.finanze.it/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort", ModPublic.pubWebServiceURL)
        finestra.Dispose()
    End Sub

    <Fact>
    Public Sub SendSavesTheCredentialsForTheNextStart()
        ' The saved-settings file is removed so that this start has no stored credentials.
        File.Delete("/:/SMART.EUR/AZ08/STS2.JSON")
        Dim finestra = AvviaMain("C", "PRVMRA80A01H501U", "/tmp/invio.zip", "#PATH#AZ08\")
        ' The checks run in order: the login is checked before the PIN, and each failing check
        ' shows its own message.
        Assert.Equal("INSERIRE LOGIN", Messaggio(AddressOf finestra.btnInvioSS.PerformClick))
        finestra.txtLogin.Text = "RSSMRA80A01H501U"
        finestra.txtPassword.Text = "Segreta1"
        Assert.Equal("INSERIRE PIN", Messaggio(AddressOf finestra.btnInvioSS.PerformClick))
        finestra.txtCodicePIN.Text = "9876543210"
        Dim aperte As New List(Of String)
        ' With login, password and PIN set, the click opens only the send window, which Esegui
        ' then closes.
        Esegui(AddressOf finestra.btnInvioSS.PerformClick, Sub(f) aperte.Add(f.Name))
        Assert.Equal({"Form_InvioSS"}, aperte)
        finestra.Dispose()

        ' On the second start, the saved login, PIN and owner code are expected to win over the
        ' owner code given on the command line, while the password is never restored.
        Dim seconda = AvviaMain("C", "BNCLRA70A41F205X", "/tmp/invio.zip", "#PATH#AZ08\")
        Assert.Equal("RSSMRA80A01H501U", seconda.txtLogin.Text)
        Assert.Equal("", seconda.txtPassword.Text)
        Assert.Equal("PRVMRA80A01H501U", seconda.txtCFProp.Text)
        Assert.Equal("9876543210", DecriptaPin(seconda.lblPINCriptato.Text))
        seconda.Dispose()
    End Sub

    <Fact>
    Public Sub ChiudiEndsTheProgram()
        ' The program runs in a process of its own under mono, so that closing it can be checked
        ' through its exit code.
        Dim avvio As New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "InvioRicSOGEI.exe") & """ C PRVMRA80A01H501U /tmp/invio.zip") With {.UseShellExecute = False}
        Using programma = Process.Start(avvio)
            Try
                ' The --sync option makes the search wait until a window with that title exists;
                ' the first window id found is the one used.
                Dim finestra = Xdotool("search --sync --name ""SISTEMA TS - INVIO ASINCRONO""").Split(ChrW(10))(0)
                Dim misure = Xdotool("getwindowgeometry --shell " & finestra)
                Dim larghezza = CInt(Text.RegularExpressions.Regex.Match(misure, "WIDTH=(\d+)").Groups(1).Value)
                Dim altezza = CInt(Text.RegularExpressions.Regex.Match(misure, "HEIGHT=(\d+)").Groups(1).Value)
                ' The centre of CHIUDI, at 630,282 of the 728 x 481 window as designed.
                ' Clicked again until the window, once ready, takes the click.
                Dim tentativi = 0
                While Not programma.WaitForExit(1000) AndAlso tentativi < 30
                    ' The designed position is scaled to the real size with integer division. For
                    ' example, a window 1456 wide gives x = 1456 * 630 \ 728 = 1260.
                    Xdotool("mousemove --window " & finestra & " " & (larghezza * 630 \ 728) & " " & (altezza * 282 \ 481) & " click 1")
                    tentativi += 1
                End While
                Assert.True(programma.HasExited)
                Assert.Equal(0, programma.ExitCode)
            Finally
                ' Killing the program on failure keeps a stray process from outliving the test.
                If Not programma.HasExited Then programma.Kill()
            End Try
        End Using
    End Sub
End Class

''' <summary>
''' Collects access credentials and send options for the expense-data web service and stores them in
''' shared fields of ModPublic, where the other forms read them. On load, ParseCommandLineArgs sets
''' the disk, company path, licence, year and codes first. InizVariabili then fills the credentials
''' either from fixed test values or from a DPAPI-protected JSON file, and SetEndPoint picks the
''' service addresses. Each action button re-runs SetEndPoint and CheckInserimenti before it opens a
''' modal form, and the send and outcome dialogs can chain to the receipts form through their
''' pubRisposta value. prvIsLoading keeps the control handlers inactive until Form_Main_Load has
''' finished.
''' </summary>
Public Class Form_Main

#Region "CLASSI"
  ''' <summary>
  ''' Record persisted by SalvaDatiAccesso and returned by LeggiDatiAccesso; every property defaults
  ''' to an empty string, so a fresh instance returned for a missing or unreadable file never yields
  ''' Nothing.
  ''' </summary>
  <System.Serializable()>
  Public Class DatiAccesso
    Public Property Login As String = ""
    Public Property Password As String = ""
    Public Property Pincode As String = ""
    Public Property CFProprietario As String = ""
    Public Property CodiceAsl As String = ""
    Public Property CodiceRegione As String = ""
    Public Property CodiceSSA As String = ""
  End Class
#End Region

#Region "VARIABILI"

  'SE MENTRE STO CARICANDO LA FORM LAVORO SU CERTI CONTROL DA` ERRORE PERCHE' NON ANCORA INIZIALIZZATI -> USO QUESTA VARIABILE
  ''' <summary>
  ''' Stays True until Form_Main_Load ends; handlers check it to ignore events raised while controls
  ''' are being filled.
  ''' </summary>
  Private prvIsLoading As Boolean = True

#End Region

#Region "DICHIARAZIONE VARIABILI"

  ''' <summary>
  ''' Values taken from the command line and kept here because test mode overwrites the same
  ''' ModPublic fields and text boxes; InizVariabili copies them back when test mode is switched
  ''' off.
  ''' </summary>
  Private prvCFPropRigaComando As String = ""
  Private prvCodFiscIntermRigaComando As String = ""
  Private prvSedeIntermRigaComando As String = ""

  ''' <summary>
  ''' Set when InizVariabili loads the fixed test credentials, so the next pass in real mode knows
  ''' it must clear the password and restore the command-line values.
  ''' </summary>
  Private prvDatiTestCaricati As Boolean = False

#End Region

#Region "CODICE MODIFICATO"

  ''' <summary>
  ''' Invio della serie storica
  ''' </summary>
  Private Sub btnInvioSS_Click(sender As Object, e As EventArgs) Handles btnInvioSS.Click

    'imposta la modalita` di lavoro
    ModPublic.pubTestMode = Me.chkTestMode.Checked
    'Legge le informazioni di accesso
    ModPublic.pubLogin = Trim(Me.txtLogin.Text)
    ModPublic.pubPassword = Trim(Me.txtPassword.Text)
    ModPublic.pubCFProprietario = Trim(Me.txtCFProp.Text).ToUpper
    ModPublic.pubPincode = Trim(Me.txtCodicePIN.Text)
    ' The PIN goes through CriptaStringa and the result is shown in lblPINCriptato.
    ModPublic.pubPinCodeCriptato = ModPublic.CriptaStringa(Trim(ModPublic.pubPincode))

    Me.lblPINCriptato.Text = ModPublic.pubPinCodeCriptato
    ' ASL, region and SSA codes are kept only for the facility mode; otherwise they are blanked so
    ' they are neither saved nor sent.
    If Me.RBFarmaciaStruttura.Checked Then
      ModPublic.pubCodiceAsl = Trim(Me.txtASL.Text)
      ModPublic.pubCodiceRegione = Trim(Me.txtCodRegione.Text)
      ModPublic.pubCodiceSSA = Trim(Me.txtCodSSA.Text)
    Else
      ModPublic.pubCodiceAsl = ""
      ModPublic.pubCodiceRegione = ""
      ModPublic.pubCodiceSSA = ""
    End If


    Dim datiAcc As New DatiAccesso
    datiAcc.Login = ModPublic.pubLogin
    datiAcc.Pincode = ModPublic.pubPincode
    datiAcc.CFProprietario = ModPublic.pubCFProprietario
    datiAcc.CodiceAsl = ModPublic.pubCodiceAsl
    datiAcc.CodiceRegione = ModPublic.pubCodiceRegione
    datiAcc.CodiceSSA = ModPublic.pubCodiceSSA

    ' Only real credentials are persisted; in test mode the file at prvPercorsoFile is left
    ' untouched, so the stored values are not replaced by test ones.
    If Not ModPublic.pubTestMode Then
      SalvaDatiAccesso(datiAcc)
    End If

    'verifica che e-pr/es-pr siano corrette
    Call SetEndPoint()

    ' Writes the trimmed values back into the boxes; the label is briefly set to the plain PIN
    ' here and is re-encrypted just below.
    txtLogin.Text = ModPublic.pubLogin
    txtPassword.Text = ModPublic.pubPassword
    lblPINCriptato.Text = ModPublic.pubPincode
    txtCFProp.Text = ModPublic.pubCFProprietario
    txtCodicePIN.Text = ModPublic.pubPincode

    ' CheckInserimenti reads pubPinCodeCriptato back from lblPINCriptato, so the label must hold
    ' the encrypted PIN before validation runs.
    ModPublic.pubPinCodeCriptato = ModPublic.CriptaStringa(Trim(ModPublic.pubPincode))
    lblPINCriptato.Text = ModPublic.pubPinCodeCriptato

    ' CheckInserimenti reloads ModPublic from the boxes and shows its own message on failure, so
    ' the dialog opens only on True.
    If CheckInserimenti() = True Then
      Form_InvioSS.ShowDialog()
      ' pubRisposta is read before Close; "RICEVUTA" chains to the receipts button and "ESITO" to
      ' the outcome button, and any other value ends here. PerformClick runs those handlers, which
      ' refresh the endpoints and validate again.
      Dim Risposta = Form_InvioSS.pubRisposta
      Form_InvioSS.Close()
      If Risposta = "RICEVUTA" Then
        btnRicevute.PerformClick()
      End If
      If Risposta = "ESITO" Then
        BtnEsito.PerformClick()
      End If
    End If
  End Sub


  ''' <summary>
  ''' Rebuilds the log path, the credential file path and the credentials for the current test or
  ''' real mode. It runs at load and again whenever the test-mode or intermediary checkbox changes.
  ''' </summary>
  Private Sub InizVariabili()

    ' Only licence "90" enables the intermediary group; the default "00" set by
    ' ParseCommandLineArgs disables it.
    If pubLicenza.Trim() = "90" Then
      GBIntermediario.Enabled = True
    Else
      GBIntermediario.Enabled = False
    End If

    'imposta il percorso del file di log
    ModPublic.pubFileLog = ""
    Dim PercorsoWork As String = ""

    ' The log path is set only when both the work folder and the company subfolder exist;
    ' otherwise pubFileLog stays empty. pubPathAzi is concatenated directly, so with disk "C",
    ' path "AZI01\" and year "2024" the file is C:\SMART.EUR\AZI01\___TS2024.log.
    PercorsoWork = ModPublic.pubDiscoDiLavoro.Trim + ":\" + "SMART.EUR\"
    If IO.Directory.Exists(PercorsoWork) Then
      PercorsoWork += ModPublic.pubPathAzi
      If IO.Directory.Exists(PercorsoWork) Then
        PercorsoWork = PercorsoWork + "___TS" + ModPublic.pubAZANNO + ".log"
        ModPublic.pubFileLog = PercorsoWork
      End If
    End If

    ' Built without checking that the folders exist; SalvaDatiAccesso creates the folder before
    ' writing.
    prvPercorsoFile = pubDiscoDiLavoro.Trim + ":\" + "SMART.EUR\" + pubPathAzi + "STS2.JSON"

    ' In test mode the fixed credentials replace whatever ModPublic held, and the flag records
    ' that a restore will be needed later.
    If Me.chkTestMode.Checked = True Then
      prvDatiTestCaricati = True
      ' CREDENZIALI DI TEST LOGIN-PASSWORD-PINCODE E COD.FISC. MEDICO/PROPRIETARIO
      ModPublic.pubProtocollo = ""
      ' The intermediary variant also overwrites the intermediary text boxes, which is why the
      ' command-line values are backed up in the prv fields.
      If Me.CBIntermediario.Checked Then
        ModPublic.pubLogin = "TSTTST70A01H501X"
        ModPublic.pubPassword = "<PASSWORD>"
        ModPublic.pubPincode = "XXXXXXXX"
        ModPublic.pubCFProprietario = "TSTPRP60A01H501X"
        Me.txtSedeIntermediario.Text = "00000000000-000"
        Me.txtCodFiscaleIntermediario.Text = ModPublic.pubLogin
      Else
        ModPublic.pubLogin = "PROVAX00X00X000Y"
        ModPublic.pubPassword = "Salve123"
        ModPublic.pubPincode = "1234567890"
        ModPublic.pubCFProprietario = "PROVAX00X00X000Y"
      End If
    Else
      ' CREDENZIALI LOGIN-PASSWORD-PINCODE E COD.FISC. MEDICO/PROPRIETARIO REALI
      ModPublic.pubPinCodeCriptato = ""
      ModPublic.pubProtocollo = ""

      ' Runs only on the first real-mode pass after test mode. It clears the test password and
      ' puts back the proprietor code and intermediary values read from the command line.
      If prvDatiTestCaricati = True Then
        prvDatiTestCaricati = False
        ModPublic.pubPassword = ""
        ModPublic.pubCFProprietario = prvCFPropRigaComando
        Me.txtCodFiscaleIntermediario.Text = prvCodFiscIntermRigaComando
        Me.txtSedeIntermediario.Text = prvSedeIntermRigaComando

      End If

      ' Login and PIN always come from the saved file and are empty when it is missing or
      ' unreadable. The proprietor code is replaced only by a non-blank saved value, so the
      ' command-line code survives otherwise.
      Dim datiAcc As DatiAccesso = LeggiDatiAccesso()

      ModPublic.pubLogin = datiAcc.Login
      ModPublic.pubPincode = datiAcc.Pincode
      If Not String.IsNullOrWhiteSpace(datiAcc.CFProprietario) Then
        ModPublic.pubCFProprietario = datiAcc.CFProprietario
      End If

    End If

    Me.txtLogin.Text = ModPublic.pubLogin
    Me.txtPassword.Text = ModPublic.pubPassword
    Me.txtCFProp.Text = Trim(ModPublic.pubCFProprietario).ToUpper
    Me.txtCodicePIN.Text = ModPublic.pubPincode

    ' The label is always derived from the PIN just loaded, so the two stay in step.
    ModPublic.pubPinCodeCriptato = ModPublic.CriptaStringa(Trim(ModPublic.pubPincode))
    lblPINCriptato.Text = ModPublic.pubPinCodeCriptato

  End Sub

  ''' <summary>
  ''' True only when the intermediary box is ticked and the facility option is not selected; it
  ''' drives pubIntermediario and the 8-character PIN warning.
  ''' </summary>
  Private Function IsInvioIntermediarioEntratel() As Boolean
    Return Me.CBIntermediario.Checked AndAlso Not Me.RBFarmaciaStruttura.Checked
  End Function

  ''' <summary>
  ''' Fills the four service addresses. Test mode picks the test host; the intermediary box switches
  ''' to the paths under the entrate segment; the facility option is applied last and puts the base
  ''' paths back even when the intermediary box is ticked, matching IsInvioIntermediarioEntratel.
  ''' </summary>
  Private Sub SetEndPoint()
    'verifica che e-pr/es-pr siano corrette
    ModPublic.pubIntermediario = IsInvioIntermediarioEntratel()

    If Me.chkTestMode.Checked Then
      ModPublic.pubWebServiceURL = "https://invioSS730pTest.sanita.finanze.it/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort"
      ModPublic.pubWebServicePDFURL = "https://invioSS730pTest.sanita.finanze.it/Ricevute730ServiceWeb/ricevutePdf"
      ModPublic.pubWebServiceDettErroriURL = "https://invioSS730pTest.sanita.finanze.it/EsitoStatoInviiWEB/DettaglioErrori730Service"
      ModPublic.pubWebServiceEsitoURL = "https://invioSS730pTest.sanita.finanze.it/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service"
      If Me.CBIntermediario.Checked Then
        ModPublic.pubWebServiceURL = "https://invioSS730pTest.sanita.finanze.it/entrate/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort"
        ModPublic.pubWebServicePDFURL = "https://invioSS730pTest.sanita.finanze.it/entrate/Ricevute730ServiceWeb/ricevutePdf"
        ModPublic.pubWebServiceDettErroriURL = "https://invioSS730pTest.sanita.finanze.it/entrate/EsitoStatoInviiWEB/DettaglioErrori730Service"
        ModPublic.pubWebServiceEsitoURL = "https://invioSS730pTest.sanita.finanze.it/entrate/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service"
      End If
      ' Applied after the intermediary branch so that, in test mode as well, the facility option
      ' wins over the intermediary box.
      If Me.RBFarmaciaStruttura.Checked Then
        ModPublic.pubWebServiceURL = "https://invioSS730pTest.sanita.finanze.it/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort"
        ModPublic.pubWebServicePDFURL = "https://invioSS730pTest.sanita.finanze.it/Ricevute730ServiceWeb/ricevutePdf"
        ModPublic.pubWebServiceDettErroriURL = "https://invioSS730pTest.sanita.finanze.it/EsitoStatoInviiWEB/DettaglioErrori730Service"
        ModPublic.pubWebServiceEsitoURL = "https://invioSS730pTest.sanita.finanze.it/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service"
      End If

    Else
      ModPublic.pubWebServiceURL = "https://invioSS730p.sanita.finanze.it/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort"
      ModPublic.pubWebServicePDFURL = "https://invioSS730p.sanita.finanze.it/Ricevute730ServiceWeb/ricevutePdf"
      ModPublic.pubWebServiceDettErroriURL = "https://invioSS730p.sanita.finanze.it/EsitoStatoInviiWEB/DettaglioErrori730Service"
      ModPublic.pubWebServiceEsitoURL = "https://invioSS730p.sanita.finanze.it/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service"
      If Me.CBIntermediario.Checked Then
        ModPublic.pubWebServiceURL = "https://invioSS730p.sanita.finanze.it/entrate/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort"
        ModPublic.pubWebServicePDFURL = "https://invioSS730p.sanita.finanze.it/entrate/Ricevute730ServiceWeb/ricevutePdf"
        ModPublic.pubWebServiceDettErroriURL = "https://invioSS730p.sanita.finanze.it/entrate/EsitoStatoInviiWEB/DettaglioErrori730Service"
        ModPublic.pubWebServiceEsitoURL = "https://invioSS730p.sanita.finanze.it/entrate/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service"
      End If
      If Me.RBFarmaciaStruttura.Checked Then
        ModPublic.pubWebServiceURL = "https://invioSS730p.sanita.finanze.it/InvioTelematicoSS730pMtomWeb/InvioTelematicoSS730pMtomPort"
        ModPublic.pubWebServicePDFURL = "https://invioSS730p.sanita.finanze.it/Ricevute730ServiceWeb/ricevutePdf"
        ModPublic.pubWebServiceDettErroriURL = "https://invioSS730p.sanita.finanze.it/EsitoStatoInviiWEB/DettaglioErrori730Service"
        ModPublic.pubWebServiceEsitoURL = "https://invioSS730p.sanita.finanze.it/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service"
      End If
    End If
  End Sub

  ''' <summary>
  ''' Copies the boxes into ModPublic before checking anything, so ModPublic is updated even when
  ''' validation fails. The encrypted PIN is taken from the label, not recomputed. The result stays
  ''' False unless every check passes.
  ''' </summary>
  Private Function CheckInserimenti() As Boolean

    Dim Ritorno As Boolean = False

    ModPublic.pubLogin = Me.txtLogin.Text.Trim
    ModPublic.pubPassword = Me.txtPassword.Text.Trim
    ModPublic.pubCFProprietario = Me.txtCFProp.Text.Trim.ToUpper
    ModPublic.pubPincode = Me.txtCodicePIN.Text.Trim
    ModPublic.pubPinCodeCriptato = Me.lblPINCriptato.Text

    ' Intermediary checks come first, site before tax code; each failure shows one message and
    ' leaves the function returning False.
    If Me.CBIntermediario.Checked = True Then
      If Me.txtSedeIntermediario.Text.Trim = "" Then
        MessageBox.Show("INSERIRE SEDE INTERMEDIARIO", "AVVISO")
        Exit Function
      Else
        If Me.txtCodFiscaleIntermediario.Text.Trim = "" Then
          MessageBox.Show("INSERIRE CODICE FISCALE INTERMEDIARIO", "AVVISO")
          Exit Function
        End If
        ' Intermediary values reach ModPublic only when both boxes are filled.
        ModPublic.pubCodFiscIntermediario = Me.txtCodFiscaleIntermediario.Text.Trim
        ModPublic.pubSedeIntermediario = Me.txtSedeIntermediario.Text.Trim
      End If
    End If

    ' Only the first missing field among login, password and PIN is reported per click.
    If Me.txtLogin.Text.Trim = "" Then
      MessageBox.Show("INSERIRE LOGIN", "AVVISO")
    ElseIf Me.txtPassword.Text.Trim = "" Then
      MessageBox.Show("INSERIRE PASSWORD", "AVVISO")
    ElseIf Me.txtCodicePIN.Text.Trim = "" Then
      MessageBox.Show("INSERIRE PIN", "AVVISO")
    Else
      ' carica i dati non presenti
      If IsInvioIntermediarioEntratel() AndAlso ModPublic.pubPincode.Length <> 8 Then
        If MessageBox.Show("IL PIN DELL'INTERMEDIARIO ENTRATEL DEVE ESSERE DI 8 CARATTERI (INSERITI: " & ModPublic.pubPincode.Length & ")." & vbCrLf & vbCrLf &
                           "SI RICAVA DAL PINCODE DELLA III SEZIONE DELLA BUSTA ENTRATEL PRENDENDO SOLO I CARATTERI IN POSIZIONE DISPARI (1-3-5-7-9-11-13-15)." & vbCrLf & vbCrLf &
                           "CONTINUARE COMUNQUE?",
                           "AVVISO", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
          Exit Function
        End If
      End If
      Ritorno = True
    End If

    Return Ritorno

  End Function

  ''' <summary>
  ''' Sets defaults, then reads the arguments. The first three are positional: disk, proprietor code
  ''' and attachment address. Tagged arguments may appear anywhere, and "####" inside an argument is
  ''' turned into a space. Tag checks run on every argument, positional ones included.
  ''' </summary>
  Private Sub ParseCommandLineArgs()
    Dim Valore As String

    Dim pos As Integer = 0

    Me.RBMedico.Checked = True
    pubMedicoStruttura = "M"

    ModPublic.pubDiscoDiLavoro = "C"
    ModPublic.pubPathAzi = ""
    ModPublic.pubLicenza = "00"

    For Each Argomento As String In My.Application.CommandLineArgs

      pos = pos + 1
      Valore = Replace(Argomento, "####", " ")

      Select Case pos
      Case 1
        ModPublic.pubDiscoDiLavoro = Valore
      Case 2
        ModPublic.pubCFProprietario = Valore.ToUpper.Trim
      Case 3
        ModPublic.pubURLAllegatoZIP = Valore
      End Select

      ' "#MEDSTRU#M" selects the doctor option; any other value after the tag, empty included,
      ' selects the facility option.
      If Mid(Valore + Space(9), 1, 9) = "#MEDSTRU#" Then
        If Replace(Valore, "#MEDSTRU#", " ").Trim = "M" Then
          ModPublic.pubMedicoStruttura = "M"
          RBMedico.Checked = True
        Else
          RBFarmaciaStruttura.Checked = True
          ModPublic.pubMedicoStruttura = "S"
        End If
      End If

      ' A non-empty ASL, region or SSA code also forces the facility option; an empty one leaves
      ' the radio buttons as they are.
      If Mid(Valore, 1, 8) = "#CODASL#" Then
        ModPublic.pubCodiceAsl = Replace(Valore, "#CODASL#", " ").Trim
        If ModPublic.pubCodiceAsl <> "" Then
          RBFarmaciaStruttura.Checked = True
        End If
      End If
      If Mid(Valore, 1, 8) = "#CODREG#" Then
        ModPublic.pubCodiceRegione = Replace(Valore, "#CODREG#", " ").Trim
        If ModPublic.pubCodiceRegione <> "" Then
          RBFarmaciaStruttura.Checked = True
        End If
      End If
      If Mid(Valore, 1, 8) = "#CODSSA#" Then
        ModPublic.pubCodiceSSA = Replace(Valore, "#CODSSA#", " ").Trim
        If ModPublic.pubCodiceSSA <> "" Then
          RBFarmaciaStruttura.Checked = True
        End If
      End If

      ' 23/03/2018 AGGIUNTO PARAMETRO PATH CON CUI CAPIRE LA DIR DEL CODICE AZIENDA
      If Mid(Valore, 1, 6) = "#PATH#" Then
        ModPublic.pubPathAzi = Replace(Valore, "#PATH#", " ").Trim
      End If

      ' 30/01/2023
      If Mid(Valore, 1, 5) = "#LIC#" Then
        ModPublic.pubLicenza = Replace(Valore, "#LIC#", " ").Trim
      End If

      If Mid(Valore, 1, 6) = "#ANNO#" Then
        ModPublic.pubAZANNO = Replace(Valore, "#ANNO#", " ").Trim
      End If

      ' Gestione credenziali per intermediario ENTRATEL 
      If Valore.Contains("#CODINTERM#") Then
        ModPublic.pubCodFiscIntermediario = Replace(Valore, "#CODINTERM#", " ").Trim.ToUpper 'IL COD.FISC. LO PASSO COME PARAMETRO #CODINTERM#
        If ModPublic.pubCodFiscIntermediario.Length >= 11 Then
          ModPublic.pubSedeIntermediario = ModPublic.pubCodFiscIntermediario + "-000"
          Me.CBIntermediario.Checked = True
          Me.txtCodFiscaleIntermediario.Enabled = True
          Me.txtSedeIntermediario.Enabled = True
          Me.txtCodFiscaleIntermediario.Text = ModPublic.pubCodFiscIntermediario
          Me.txtSedeIntermediario.Text = ModPublic.pubSedeIntermediario
          prvCodFiscIntermRigaComando = ModPublic.pubCodFiscIntermediario
          prvSedeIntermRigaComando = ModPublic.pubSedeIntermediario
        End If
      End If
    Next
    ' The proprietor code is backed up here for InizVariabili to restore after test mode.
    Me.txtCFProp.Text = ModPublic.pubCFProprietario
    prvCFPropRigaComando = ModPublic.pubCFProprietario
    Me.txtASL.Text = ModPublic.pubCodiceAsl
    Me.txtCodSSA.Text = ModPublic.pubCodiceSSA
    Me.txtCodRegione.Text = ModPublic.pubCodiceRegione

    Dim Unita As IO.DriveInfo
    Dim DriveInfos() As IO.DriveInfo = IO.DriveInfo.GetDrives
    Me.cmbUnita.Items.Clear()
    Dim iDrive As Integer = 0

    ' Lists every drive and remembers the one whose letter matches pubDiscoDiLavoro; an error on a
    ' single drive is ignored and the loop carries on.
    For Each Unita In DriveInfos
      Try
        Me.cmbUnita.Items.Add(Unita.Name.ToString)
        If Unita.Name.Substring(0, 1).ToUpper = ModPublic.pubDiscoDiLavoro.Substring(0, 1).ToUpper Then
          iDrive = cmbUnita.Items.Count - 1
        End If
      Catch ex As Exception
      End Try
    Next
    ' With no match the first drive is selected; pubDiscoDiLavoro then takes the selected letter.
    ' The SelectedIndexChanged handler is ignored during load, so the certificate address is
    ' recomputed right after.
    Me.cmbUnita.SelectedIndex = iDrive
    ModPublic.pubDiscoDiLavoro = Mid(Me.cmbUnita.Text, 1, 1)

    'rifatto ricerca Cert Path
    pubCertURL = pubDiscoDiLavoro.Trim + pubCertPath.Trim

  End Sub

  ''' <summary>
  ''' The order matters: credentials are cleared, then the arguments supply disk, path, year,
  ''' licence and backups, which InizVariabili needs; SetEndPoint runs last because it reads the
  ''' checkboxes both of them set.
  ''' </summary>
  Private Sub Form_Main_Load(sender As Object, e As EventArgs) Handles Me.Load

    prvIsLoading = True

    ModPublic.GetVersionFromRegistry()

    ModPublic.pubLogin = ""
    ModPublic.pubPassword = ""
    ModPublic.pubPincode = ""
    ModPublic.pubCFProprietario = ""

    ParseCommandLineArgs()

    InizVariabili()
    Call SetEndPoint()

    prvIsLoading = False

  End Sub
#End Region

#Region "EVENTI"

  ''' <summary>
  ''' After load, changing the drive updates the working disk and the certificate address only; the
  ''' log and credential paths are rebuilt just by InizVariabili.
  ''' </summary>
  Private Sub cmbUnita_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUnita.SelectedIndexChanged
    If prvIsLoading = False Then
      ModPublic.pubDiscoDiLavoro = Mid(Me.cmbUnita.Text, 1, 1)
      pubCertURL = pubDiscoDiLavoro.Trim + pubCertPath.Trim
    End If
  End Sub

#End Region

#Region "CLASSI DI UTILITY"

  ''' <summary>
  ''' Set by InizVariabili and used by SalvaDatiAccesso and LeggiDatiAccesso; it stays empty until
  ''' InizVariabili has run.
  ''' </summary>
  Private prvPercorsoFile As String = ""

  Private Sub btnRicevute_Click(sender As Object, e As EventArgs) Handles btnRicevute.Click
    ' The endpoints are refreshed first, so a call chained through PerformClick also uses the
    ' current checkbox state.
    SetEndPoint()
    If CheckInserimenti() = True Then
      Form_RicevutePDF.ShowDialog()
    End If
  End Sub

  ''' <summary>
  ''' End stops the whole process at once, without the usual form closing events.
  ''' </summary>
  Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
    End
  End Sub

#End Region

#Region "CLASSI DI ACCESSO ALLE CHIAMATE E .NET 4.0"

  ''' <summary>
  ''' Keeps the shared PIN and the label in step after typing, since CheckInserimenti reads the
  ''' encrypted PIN from the label.
  ''' </summary>
  Private Sub txtCodicePIN_Validated(sender As Object, e As EventArgs) Handles txtCodicePIN.Validated
    If prvIsLoading = False Then
      ModPublic.pubPincode = Me.txtCodicePIN.Text.Trim
      ModPublic.pubPinCodeCriptato = ModPublic.CriptaStringa(Me.txtCodicePIN.Text.Trim)
      Me.lblPINCriptato.Text = ModPublic.pubPinCodeCriptato
    End If
  End Sub

  ''' <summary>
  ''' The same checkbox masks both the password and the PIN.
  ''' </summary>
  Private Sub chkNascondiPassword_CheckedChanged(sender As Object, e As EventArgs) Handles chkNascondiPassword.CheckedChanged
    If prvIsLoading = False Then
      If chkNascondiPassword.Checked Then
        txtPassword.UseSystemPasswordChar = True
        txtCodicePIN.UseSystemPasswordChar = True
      Else
        txtPassword.UseSystemPasswordChar = False
        txtCodicePIN.UseSystemPasswordChar = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' Only "RICEVUTA" chains on from the outcome form, to the receipts button.
  ''' </summary>
  Private Sub BtnEsito_Click(sender As Object, e As EventArgs) Handles BtnEsito.Click
    SetEndPoint()
    If CheckInserimenti() = True Then
      Form_EsitoErrori.ShowDialog()
      Dim Risposta = Form_EsitoErrori.pubRisposta
      Form_EsitoErrori.Close()
      If Risposta = "RICEVUTA" Then
        btnRicevute.PerformClick()
      End If
    End If
  End Sub

#End Region

#Region "EVENTI DI FORMATTAZIONE DEI CONTROL"

  ''' <summary>
  ''' Switching mode reloads credentials and addresses; leaving test mode also triggers the restore
  ''' in InizVariabili.
  ''' </summary>
  Private Sub chkTestMode_CheckedChanged(sender As Object, e As EventArgs) Handles chkTestMode.CheckedChanged
    If prvIsLoading = False Then
      InizVariabili()
      Call SetEndPoint()
    End If
  End Sub

  Private Sub txtCFProp_Validated(sender As Object, e As EventArgs) Handles txtCFProp.Validated
  End Sub

  ''' <summary>
  ''' Only the radio that became checked acts; the paired handler covers the opposite case.
  ''' </summary>
  Private Sub RBMedico_CheckedChanged(sender As Object, e As EventArgs) Handles RBMedico.CheckedChanged
    If prvIsLoading = False Then
      If RBMedico.Checked Then
        txtCodRegione.Enabled = False
        txtCodSSA.Enabled = False
        txtASL.Enabled = False
        ModPublic.pubMedicoStruttura = "M"
      End If
    End If
  End Sub

  ''' <summary>
  ''' The facility option enables the ASL, region and SSA boxes and sets pubMedicoStruttura to "S".
  ''' </summary>
  Private Sub RBFarmaciaStruttura_CheckedChanged(sender As Object, e As EventArgs) Handles RBFarmaciaStruttura.CheckedChanged
    If prvIsLoading = False Then
      If RBFarmaciaStruttura.Checked Then
        txtCodRegione.Enabled = True
        txtCodSSA.Enabled = True
        txtASL.Enabled = True
        ModPublic.pubMedicoStruttura = "S"
      End If
    End If
  End Sub

  ''' <summary>
  ''' After the boxes are enabled or disabled, InizVariabili runs, and in test mode it overwrites
  ''' the intermediary boxes with test values.
  ''' </summary>
  Private Sub CBIntermediario_CheckedChanged(sender As Object, e As EventArgs) Handles CBIntermediario.CheckedChanged
    If prvIsLoading = False Then
      If Me.CBIntermediario.Checked = True Then
        ModPublic.pubIntermediario = True
        Me.txtCodFiscaleIntermediario.Enabled = True
        Me.txtSedeIntermediario.Enabled = True
      Else
        ModPublic.pubIntermediario = False
        Me.txtCodFiscaleIntermediario.Enabled = False
        Me.txtSedeIntermediario.Enabled = False
      End If
      InizVariabili()
      Call SetEndPoint()
    End If
  End Sub

  Private Sub txtSedeIntermediario_Validated(sender As Object, e As EventArgs) Handles txtSedeIntermediario.Validated
    ModPublic.pubSedeIntermediario = Trim(Me.txtSedeIntermediario.Text)
  End Sub

#End Region

#Region "EVENTO PER EVITARE SPAZI STRANI PER C.F. DA CODICE CH"

  ''' <summary>
  ''' Uppercases and trims the proprietor code on every edit, so spaces that are pasted or typed
  ''' around it are removed.
  ''' </summary>
  Private Sub txtCFProp_TextChanged(sender As Object, e As EventArgs) Handles txtCFProp.TextChanged
    Me.txtCFProp.Text = Trim(Me.txtCFProp.Text.ToUpper)
  End Sub

  ''' <summary>
  ''' The radio handlers were inactive during load, so one of them is called directly here to set
  ''' the code boxes and pubMedicoStruttura; the handlers ignore their arguments, so Nothing is
  ''' passed.
  ''' </summary>
  Private Sub Form_Main_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    If RBMedico.Checked Then
      RBMedico_CheckedChanged(Nothing, Nothing)
    Else
      RBFarmaciaStruttura_CheckedChanged(Nothing, Nothing)
    End If
  End Sub

#End Region

#Region "CHIAMATE TOUCH PAD"
  Private Sub btnInvioSS_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btnInvioSS.ClickButtonArea

  End Sub

  ''' <summary>
  ''' Salva i dati di accesso in forma protetta
  ''' </summary>
  ''' <param name="dati"></param>
  Public Sub SalvaDatiAccesso(dati As DatiAccesso)
    ' Assicuro che la cartella di destinazione esista
    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(prvPercorsoFile))

    ' 1) Serializza in JSON
    Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(dati)

    ' 2) Proteggi la stringa JSON (usa DPAPI: CurrentUser)
    Dim jsonBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(json)
    ' DPAPI with CurrentUser scope ties the data to the Windows user account, so a file written
    ' under another account cannot be decrypted and LeggiDatiAccesso returns an empty record for
    ' it.
    Dim protectedBytes As Byte() =
        System.Security.Cryptography.ProtectedData.Protect(
            jsonBytes, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)
    ' The encrypted bytes are Base64-encoded so they can be stored as a JSON string in the Data
    ' field.
    Dim protectedB64 As String = Convert.ToBase64String(protectedBytes)

    ' 3) Crea un piccolo envelope per facilitare il parsing
    Dim envelopeJson As String =
        Newtonsoft.Json.JsonConvert.SerializeObject(
            New With {.Data = protectedB64})

    ' 4) Scrittura atomica
    Dim tmpPath As String = prvPercorsoFile & ".tmp"
    ' The content goes to a .tmp file first and is then swapped in, so an interrupted write does
    ' not leave a half-written credential file.
    System.IO.File.WriteAllText(tmpPath, envelopeJson, System.Text.Encoding.UTF8)

    ' File.Replace needs the destination to exist and File.Move fails if it exists, hence the two
    ' branches; no backup copy is kept.
    If IO.File.Exists(prvPercorsoFile) Then
      ' Replace è atomico quando destinazione esiste
      IO.File.Replace(tmpPath, prvPercorsoFile, Nothing)
    Else
      ' Move atomico solo se NON esiste il file di destinazione
      IO.File.Move(tmpPath, prvPercorsoFile)
    End If

  End Sub

  ''' <summary>
  ''' Carica i dati di accesso salvati
  ''' </summary>
  Public Function LeggiDatiAccesso() As DatiAccesso
    ' A missing file gives an empty record instead of an error.
    If Not System.IO.File.Exists(prvPercorsoFile) Then Return New DatiAccesso()

    ' Any failure, such as bad JSON, a missing Data field, bad Base64 or data protected by another
    ' user, also ends in an empty record, so callers cannot tell a failure from a missing file.
    Try
      Dim fileContent As String = System.IO.File.ReadAllText(prvPercorsoFile, System.Text.Encoding.UTF8)

      ' 1) Estrai il campo Data (base64 "protetto")
      Dim envelope = Newtonsoft.Json.Linq.JObject.Parse(fileContent)
      Dim protectedB64 As String = envelope.Value(Of String)("Data")

      ' 2) Decifra con DPAPI (CurrentUser)
      Dim protectedBytes As Byte() = Convert.FromBase64String(protectedB64)
      Dim jsonBytes As Byte() =
            System.Security.Cryptography.ProtectedData.Unprotect(
                protectedBytes, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)

      ' 3) Deserializza nel tuo POCO
      Dim json As String = System.Text.Encoding.UTF8.GetString(jsonBytes)
      Dim dati As DatiAccesso = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DatiAccesso)(json)
      ' DeserializeObject returns Nothing for a JSON null, which is also turned into an empty
      ' record.
      Return If(dati, New DatiAccesso())

    Catch ex As Exception
      Return New DatiAccesso()
    End Try
  End Function

  Private Sub btnRicevute_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btnRicevute.ClickButtonArea

  End Sub

  Private Sub BtnEsito_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles BtnEsito.ClickButtonArea

  End Sub
#End Region
End Class

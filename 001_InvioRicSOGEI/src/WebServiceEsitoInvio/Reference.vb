Option Strict On
Option Explicit On


Namespace WebServiceEsitoInvio

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://esitoinvio.p730.sanita.sogei.it/")> _
    Partial Public Class datiInput
        ''' <summary>
        ''' Order fixes each element's position in the request body. XmlSerializer writes the
        ''' elements in that order and leaves out properties that are Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property pinCode As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property dataInizio As String
        ''' <summary>
        ''' The dates are plain strings, so their format is left to the caller and checked only by
        ''' the service.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property dataFine As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property protocollo As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)> _
        Public Property opzionale1 As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://esitoinvio.p730.sanita.sogei.it/")> _
    Partial Public Class datiOutput
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property esitoChiamata As String
        ''' <summary>
        ''' An array marked with XmlElement maps to repeated esitiNegativi elements with no wrapping
        ''' element around them; esitiPositivi below works the same way.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("esitiNegativi", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property esitiNegativi As dettaglioEsitoNegativo()
        <System.Xml.Serialization.XmlElementAttribute("esitiPositivi", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property esitiPositivi As dettaglioEsitoPositivo()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://esitoinvio.p730.sanita.sogei.it/")> _
    Partial Public Class dettaglioEsitoNegativo
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property codice As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property descrizione As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://esitoinvio.p730.sanita.sogei.it/")> _
    Partial Public Class dettaglioEsitoPositivo
        ''' <summary>
        ''' Each positive entry carries one protocol with its send date and counts.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property protocollo As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property dataInvio As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property descrizione As String
        ''' <summary>
        ''' The counts follow the protocol in this order. In the tests, a zip of three documents
        ''' with one malformed is expected to come back as 3 sent, 2 accepted, 1 error and 0
        ''' warnings.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property nInviati As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)> _
        Public Property nAccolti As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)> _
        Public Property nErrori As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)> _
        Public Property nWarnings As Integer
    End Class

    ''' <summary>
    ''' ConfigurationName is the contract name that an endpoint entry in the configuration must
    ''' declare for the client constructor to find it by name.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute([Namespace]:="http://esitoinvio.p730.sanita.sogei.it/", ConfigurationName:="WebServiceEsitoInvio.EsitoInvioDatiSpesa730")> _
    Public Interface EsitoInvioDatiSpesa730
        ''' <summary>
        ''' An empty Action sends an empty SOAP action, and ReplyAction "*" accepts a reply with any
        ''' action. SupportFaults lets service faults be read through XmlSerializer as well.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function EsitoInvii(ByVal datiInputRichiesta As datiInput) As <System.ServiceModel.MessageParameterAttribute(Name:="datiOutput")> datiOutput
    End Interface

    Partial Public Class EsitoInvioDatiSpesa730Client
        Inherits System.ServiceModel.ClientBase(Of EsitoInvioDatiSpesa730)
        Implements EsitoInvioDatiSpesa730

        ''' <summary>
        ''' The named endpoint configuration supplies the binding, and remoteAddress replaces its
        ''' address, so callers can switch between hosts at run time.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Function EsitoInvii(ByVal datiInputRichiesta As datiInput) As datiOutput Implements EsitoInvioDatiSpesa730.EsitoInvii
            ' The call is synchronous. Faults and transport errors surface here as exceptions for
            ' the calling window to catch.
            Return MyBase.Channel.EsitoInvii(datiInputRichiesta)
        End Function
    End Class
End Namespace

Option Strict On
Option Explicit On


Namespace WebServiceInvioSS

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ejb.invioTelematicoSS730p.sanita.finanze.it/")> _
    Partial Public Class proprietario
        ''' <summary>
        ''' The four owner codes are sent as separate elements in this order. The main window fills
        ''' its region, ASL and SSA fields from the #CODREG#, #CODASL# and #CODSSA# arguments.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property codiceRegione As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property codiceAsl As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property codiceSSA As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property cfProprietario As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ejb.invioTelematicoSS730p.sanita.finanze.it/")> _
    Partial Public Class ricevutaInvio
        ''' <summary>
        ''' The outcome code stays a string. In the tests, a successful send shows "Codice Esito: 0"
        ''' together with a protocol.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property codiceEsito As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property dataAccoglienza As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property descrizioneEsito As String
        ''' <summary>
        ''' The protocol returned here is the key that the later outcome, error-detail and receipt
        ''' requests are made with.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property protocollo As String
    End Class

    ''' <summary>
    ''' The endpoint configuration that the client is built with must declare this contract name.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute([Namespace]:="http://ejb.invioTelematicoSS730p.sanita.finanze.it/", ConfigurationName:="WebServiceInvioSS.InvioTelematicoSS730pMtom")> _
    Public Interface InvioTelematicoSS730pMtom
        ''' <summary>
        ''' The seven parameters are written as child elements in the order declared, with the file
        ''' bytes last. The result element is read under the name "return".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function inviaFileMtom(ByVal nomeFileAllegato As String, ByVal pincodeInvianteCifrato As String, ByVal datiProprietario As proprietario, ByVal opzionale1 As String, ByVal opzionale2 As String, ByVal opzionale3 As String, ByVal documento() As Byte) As <System.ServiceModel.MessageParameterAttribute(Name:="return")> ricevutaInvio
    End Interface

    Partial Public Class InvioTelematicoSS730pMtomClient
        Inherits System.ServiceModel.ClientBase(Of InvioTelematicoSS730pMtom)
        Implements InvioTelematicoSS730pMtom

        ''' <summary>
        ''' The named configuration gives the binding, and remoteAddress overrides its address, so
        ''' the same client can reach either the test host or the production host.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Function inviaFileMtom(ByVal nomeFileAllegato As String, ByVal pincodeInvianteCifrato As String, ByVal datiProprietario As proprietario, ByVal opzionale1 As String, ByVal opzionale2 As String, ByVal opzionale3 As String, ByVal documento() As Byte) As ricevutaInvio Implements InvioTelematicoSS730pMtom.inviaFileMtom
            ' All arguments go to the channel unchanged. A fault or a transport error comes back
            ' as an exception, not as a ricevutaInvio.
            Return MyBase.Channel.inviaFileMtom(nomeFileAllegato, pincodeInvianteCifrato, datiProprietario, opzionale1, opzionale2, opzionale3, documento)
        End Function
    End Class
End Namespace

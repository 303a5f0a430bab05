Option Strict On
Option Explicit On


Namespace WebServiceRicevutePDF

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ricevutepdf.p730.sanita.sogei.it/")> _
    Partial Public Class datiInput
        ''' <summary>
        ''' The elements go in the order PIN, protocol, then opzionale1. The receipt window fills
        ''' opzionale1 with the intermediary seat only for a delegated request.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property pinCode As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property protocollo As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property opzionale1 As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ricevutepdf.p730.sanita.sogei.it/")> _
    Partial Public Class datiOutput
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property esitoChiamata As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property descrizioneEsito As String
        ''' <summary>
        ''' base64Binary makes the PDF bytes travel as Base64 text inside the element and arrive
        ''' decoded as a byte array, ready to be written to disk.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", Order:=2)> _
        Public Property pdf As Byte()
    End Class

    ''' <summary>
    ''' The receipt window selects its endpoint configuration by name, and that configuration must
    ''' declare this contract name.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute([Namespace]:="http://ricevutepdf.p730.sanita.sogei.it/", ConfigurationName:="WebServiceRicevutePDF.RicevutePdf")> _
    Public Interface RicevutePdf
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function RicevutaPdf(ByVal datiInputRichiesta As datiInput) As <System.ServiceModel.MessageParameterAttribute(Name:="datiOutput")> datiOutput
    End Interface

    Partial Public Class RicevutePdfClient
        Inherits System.ServiceModel.ClientBase(Of RicevutePdf)
        Implements RicevutePdf

        ''' <summary>
        ''' remoteAddress overrides the configured address, which is how the receipt window points
        ''' the client at pubWebServicePDFURL.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Function RicevutaPdf(ByVal datiInputRichiesta As datiInput) As datiOutput Implements RicevutePdf.RicevutaPdf
            ' The call is synchronous. Faults and network errors surface as exceptions, which the
            ' receipt window shows through MessaggioErroreWS.
            Return MyBase.Channel.RicevutaPdf(datiInputRichiesta)
        End Function
    End Class
End Namespace

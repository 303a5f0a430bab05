Option Strict On
Option Explicit On


Namespace WebServiceDettaglioErrori
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dettaglioerrori.p730.sanita.sogei.it/")>  _
    Partial Public Class datiInput
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' XmlSerializer writes these fields as unqualified child elements in the Order set on each
        ''' property (0 to 4), under the namespace given on the class. Property names become element
        ''' names, so renaming a property or changing an Order changes the XML.
        ''' </summary>
        Private pinCodeField As String
        
        ''' <summary>
        ''' Together with pinCode this is one of the first two request elements, ahead of the three
        ''' optional ones.
        ''' </summary>
        Private protocolloField As String
        
        ''' <summary>
        ''' A property left as Nothing is omitted from the XML rather than sent as an empty element.
        ''' </summary>
        Private opzionale1Field As String
        
        Private opzionale2Field As String
        
        Private opzionale3Field As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property pinCode() As String
            Get
                Return Me.pinCodeField
            End Get
            Set
                ' Every set raises PropertyChanged, even when the new value equals the old one.
                Me.pinCodeField = value
                ' The field is stored before the event is raised, so a listener that reads pinCode
                ' from inside its handler already sees the new value.
                Me.RaisePropertyChanged("pinCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property protocollo() As String
            Get
                Return Me.protocolloField
            End Get
            Set
                Me.protocolloField = value
                Me.RaisePropertyChanged("protocollo")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property opzionale1() As String
            Get
                Return Me.opzionale1Field
            End Get
            Set
                Me.opzionale1Field = value
                Me.RaisePropertyChanged("opzionale1")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property opzionale2() As String
            Get
                Return Me.opzionale2Field
            End Get
            Set
                Me.opzionale2Field = value
                Me.RaisePropertyChanged("opzionale2")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property opzionale3() As String
            Get
                Return Me.opzionale3Field
            End Get
            Set
                Me.opzionale3Field = value
                Me.RaisePropertyChanged("opzionale3")
            End Set
        End Property
        
        ''' <summary>
        ''' Implements ties this event to INotifyPropertyChanged.PropertyChanged, so code that holds
        ''' the object only through that interface adds handlers to the same delegate that
        ''' RaisePropertyChanged reads.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' PropertyChangedEvent is the hidden field Visual Basic creates for the event. It is
            ' copied to a local first, so the null check and the call use the same delegate even
            ' if a listener unsubscribes in between.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the delegate is Nothing, so a set only stores the value and no
            ' event args are created.
            If (Not (propertyChanged) Is Nothing) Then
                ' The sender is this instance, and the name is the literal each setter passes.
                ' Listeners filter on that string, so it must keep matching the property name if a
                ' property is renamed.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dettaglioerrori.p730.sanita.sogei.it/")>  _
    Partial Public Class dettaglioEsitoNegativo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Serialized like datiInput: codice comes before descrizione (Order 0 and 1), and both are
        ''' unqualified elements in the class namespace.
        ''' </summary>
        Private codiceField As String
        
        Private descrizioneField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property codice() As String
            Get
                Return Me.codiceField
            End Get
            Set
                Me.codiceField = value
                ' Raised after the store, as in datiInput, so handlers see the updated codice.
                Me.RaisePropertyChanged("codice")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property descrizione() As String
            Get
                Return Me.descrizioneField
            End Get
            Set
                Me.descrizioneField = value
                Me.RaisePropertyChanged("descrizione")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Same local-copy pattern as in datiInput.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace

Namespace WebServiceDettaglioErrori

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dettaglioerrori.p730.sanita.sogei.it/")> _
    Partial Public Class datiOutput
        ''' <summary>
        ''' Unlike the classes above, these auto-properties raise no change notification.
        ''' esitoChiamata is read first from the response, before any result elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property esitoChiamata As String
        ''' <summary>
        ''' The explicit element name on an array property makes XmlSerializer treat each
        ''' esitiNegativi element directly under datiOutput as one array item, with no wrapping
        ''' container element around them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("esitiNegativi", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property esitiNegativi As dettaglioEsitoNegativo()
        ''' <summary>
        ''' esitiPositivi is a single object rather than an array. Reaching the file bytes means
        ''' walking esitiPositivi.dettagliEsito.csv, and any step is Nothing when its element is
        ''' missing from the reply.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property esitiPositivi As esitoPositivo
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dettaglioerrori.p730.sanita.sogei.it/")> _
    Partial Public Class esitoPositivo
        ''' <summary>
        ''' dettagliEsito is the only child element, so esitoPositivo exists only to give the
        ''' response its nesting level.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property dettagliEsito As dettaglioEsito
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dettaglioerrori.p730.sanita.sogei.it/")> _
    Partial Public Class dettaglioEsito
        ''' <summary>
        ''' DataType base64Binary makes XmlSerializer turn the element's base64 text into raw bytes.
        ''' Nothing here turns those bytes into text, so choosing an encoding and parsing the rows
        ''' is left to whoever reads csv.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary", Order:=0)> _
        Public Property csv As Byte()
    End Class

    ''' <summary>
    ''' ConfigurationName is the contract name that a client endpoint in the application
    ''' configuration must carry for the client constructor to find it. Namespace is the XML
    ''' namespace of the operation's wrapper elements.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute([Namespace]:="http://dettaglioerrori.p730.sanita.sogei.it/", ConfigurationName:="WebServiceDettaglioErrori.DettaglioErrori730")> _
    Public Interface DettaglioErrori730
        ''' <summary>
        ''' An empty Action sends the request with an empty SOAP action, and ReplyAction "*" accepts
        ''' the reply whatever action it carries. XmlSerializerFormat makes WCF serialize with
        ''' XmlSerializer, so the Xml attributes on the data classes decide the message shape.
        ''' SupportFaults lets faults be serialized the same way. The return value is read from an
        ''' element named datiOutput.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function DettaglioErrori(ByVal datiInputRichiesta As datiInput) As <System.ServiceModel.MessageParameterAttribute(Name:="datiOutput")> datiOutput
    End Interface

    Partial Public Class DettaglioErrori730Client
        Inherits System.ServiceModel.ClientBase(Of DettaglioErrori730)
        Implements DettaglioErrori730

        ''' <summary>
        ''' endpointConfigurationName selects a client endpoint entry from configuration for its
        ''' binding and behaviours, while remoteAddress replaces the address given in that entry.
        ''' Both are passed straight to ClientBase.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' The call is synchronous and returns only when the reply arrives. A SOAP fault, a timeout
        ''' or a transport failure surfaces as an exception thrown from here rather than as a
        ''' datiOutput. A faulted client cannot be used for further calls.
        ''' </summary>
        Public Function DettaglioErrori(ByVal datiInputRichiesta As datiInput) As datiOutput Implements DettaglioErrori730.DettaglioErrori
            ' Channel is the typed proxy that ClientBase builds for the DettaglioErrori730
            ' contract. The datiInput object is serialized as the request body, and the response
            ' element is deserialized into a new datiOutput.
            Return MyBase.Channel.DettaglioErrori(datiInputRichiesta)
        End Function
    End Class
End Namespace

' Wraps a SOAP 1.1 service in a client built on SoapHttpClientProtocol. It offers three
' operations: one posts an array of TRachunek and receives a TRachunek array back, and two query
' TPotwierdzeniaRachunkow arrays by month and year or by day, month and year. Each operation has a
' blocking form through Invoke and an event-based form through InvokeAsync. In the event-based
' form, a cached callback turns InvokeCompletedEventArgs into typed event args whose Result
' rethrows failures. XmlSerializer maps the Serializable data classes and enums to and from the
' message body. The constructor reads the endpoint from application settings, and the shadowed Url
' and UseDefaultCredentials track whether credentials were chosen explicitly, so that default
' credentials turned on for a localhost endpoint are dropped when the client moves to a remote
' one.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace pl.gov.granica
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ModulSprzedazySoap", [Namespace]:="http://granica.gov.pl/TaxFree")>  _
    Partial Public Class ModulSprzedazyTest
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the asynchronous PrzekazRachunkowTaxFreeDoPoczekalni call. It is
        ''' created on the first asynchronous call and reused for every later one, so each call does
        ''' not allocate a new delegate.
        ''' </summary>
        Private PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for PobierzPotwierdzenia_MMyyyyAsync, created lazily in the
        ''' same way.
        ''' </summary>
        Private PobierzPotwierdzenia_MMyyyyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for PobierzPotwierdzenia_ddMMyyyyAsync, created lazily in the
        ''' same way.
        ''' </summary>
        Private PobierzPotwierdzenia_ddMMyyyyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor itself turned on default credentials because the
        ''' configured endpoint was local. It becomes True once a caller sets UseDefaultCredentials,
        ''' or when the starting URL was not local, and from then on the Url setter leaves
        ''' credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Picks the endpoint and the credential mode. For example, a settings URL with host
        ''' localhost and port 8080 counts as local, so default credentials are turned on and the
        ''' flag stays False. The same host on port 80, or any other host, leaves credentials
        ''' untouched and marks them as explicitly chosen.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below. The settings value must
            ' parse as an absolute URI, because IsLocalFileSystemWebService constructs a
            ' System.Uri from it, and a relative or malformed value throws UriFormatException from
            ' the constructor.
            Me.Url = Global.JK_Granica_TaxFree_Opt.My.MySettings.Default.JK_Granica_TaxFree_Opt_pl_gov_granica_ModulSprzedazyTest
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than Overrides, so this credential rule runs only when the client is
        ''' reached through a variable typed as ModulSprzedazyTest. Setting Url through a
        ''' SoapHttpClientProtocol reference skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Turns default credentials off only when all three hold: the current URL is
                ' local, nobody chose credentials explicitly, and the new URL is not local. For
                ' example, moving from localhost:8080 to a remote host on port 443 turns them off.
                ' If the caller had earlier set UseDefaultCredentials to True, they stay on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Written to MyBase rather than Me, so turning credentials off here does not
                    ' mark them as explicitly chosen.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The old URL is tested above before this assignment replaces it. Assigning first
                ' would make the check compare the new URL with itself.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even False, records that the caller chose the credential mode, so later
        ''' Url changes never override that choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Stores the caller's value on the underlying client before marking the choice as
                ' explicit.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event PrzekazRachunkowTaxFreeDoPoczekalniCompleted As PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventHandler
        
        Public Event PobierzPotwierdzenia_MMyyyyCompleted As PobierzPotwierdzenia_MMyyyyCompletedEventHandler
        
        Public Event PobierzPotwierdzenia_ddMMyyyyCompleted As PobierzPotwierdzenia_ddMMyyyyCompletedEventHandler
        
        ''' <summary>
        ''' Sends the array as one wrapped, literal element with each entry named RachunekTaxFree,
        ''' and blocks until the response arrives. A SOAP fault or transport error surfaces as an
        ''' exception thrown from Invoke rather than as a return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://taxfree.mf.gov.pl/TaxFree/PrzekazRachunkowTaxFreeDoPoczekalni", RequestNamespace:="http://granica.gov.pl/TaxFree", ResponseNamespace:="http://granica.gov.pl/TaxFree", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrzekazRachunkowTaxFreeDoPoczekalni(<System.Xml.Serialization.XmlArrayItemAttribute("RachunekTaxFree", IsNullable:=false)> ByVal RachunkiTaxFree() As TRachunek) As <System.Xml.Serialization.XmlArrayItemAttribute("RachunekTaxFree", IsNullable:=false)> TRachunek()
            ' Invoke finds the serialization metadata by this method name, so the string must
            ' match the method's name exactly. The object array must list arguments in parameter
            ' order.
            Dim results() As Object = Me.Invoke("PrzekazRachunkowTaxFreeDoPoczekalni", New Object() {RachunkiTaxFree})
            ' Element 0 of the results holds the deserialized return value, cast back to the
            ' declared array type.
            Return CType(results(0),TRachunek())
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState. The completion event then cannot
        ''' tell concurrent calls apart, and CancelAsync cannot target this call by a distinct
        ''' state.
        ''' </summary>
        Public Overloads Sub PrzekazRachunkowTaxFreeDoPoczekalniAsync(ByVal RachunkiTaxFree() As TRachunek)
            Me.PrzekazRachunkowTaxFreeDoPoczekalniAsync(RachunkiTaxFree, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call without blocking. When the call ends, the cached callback runs through
        ''' SendOrPostCallback, which lets the base class post it to the synchronization context
        ''' that was current when the call began, such as a UI thread.
        ''' </summary>
        Public Overloads Sub PrzekazRachunkowTaxFreeDoPoczekalniAsync(ByVal RachunkiTaxFree() As TRachunek, ByVal userState As Object)
            ' Lazy setup of the callback. The reference is only ever set, never cleared, so later
            ' calls reuse it.
            If (Me.PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted Is Nothing) Then
                Me.PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted = AddressOf Me.OnPrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted
            End If
            ' userState is handed back in the completion event and is the key CancelAsync uses to
            ' find this pending call.
            Me.InvokeAsync("PrzekazRachunkowTaxFreeDoPoczekalni", New Object() {RachunkiTaxFree}, Me.PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's InvokeCompletedEventArgs and re-raises it as the typed
        ''' completion event. Errors are not thrown here: they travel in the Error property and are
        ''' thrown only when a handler reads Result.
        ''' </summary>
        Private Sub OnPrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted(ByVal arg As Object)
            ' The CompletedEvent name is Visual Basic's hidden backing field for the event, and it
            ' is Nothing while no handler is attached. Completions with no subscriber are
            ' therefore dropped without building event args.
            If (Not (Me.PrzekazRachunkowTaxFreeDoPoczekalniCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies results, error, cancel flag and userState unchanged into the typed args,
                ' so handlers see exactly what the base class reported.
                RaiseEvent PrzekazRachunkowTaxFreeDoPoczekalniCompleted(Me, New PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the two integers as child elements named after the parameters, MM and yyyy. No
        ''' range check is made here, so a value such as MM = 13 is sent as it is. The blocking
        ''' behaviour and error handling match PrzekazRachunkowTaxFreeDoPoczekalni.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://taxfree.mf.gov.pl/TaxFree/PobierzPotwierdzenia_MMyyyy", RequestNamespace:="http://granica.gov.pl/TaxFree", ResponseNamespace:="http://granica.gov.pl/TaxFree", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PobierzPotwierdzenia_MMyyyy(ByVal MM As Integer, ByVal yyyy As Integer) As <System.Xml.Serialization.XmlArrayItemAttribute("Potwierdzenie", IsNullable:=false)> TPotwierdzeniaRachunkow()
            ' Under the wrapped parameter style, the parameter names become element names in the
            ' request, so renaming MM or yyyy changes the message on the wire.
            Dim results() As Object = Me.Invoke("PobierzPotwierdzenia_MMyyyy", New Object() {MM, yyyy})
            Return CType(results(0),TPotwierdzeniaRachunkow())
        End Function
        
        ''' <summary>
        ''' Overload without userState; it forwards Nothing.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_MMyyyyAsync(ByVal MM As Integer, ByVal yyyy As Integer)
            Me.PobierzPotwierdzenia_MMyyyyAsync(MM, yyyy, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback and InvokeAsync pattern as the other operations, with MM and yyyy
        ''' passed in parameter order.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_MMyyyyAsync(ByVal MM As Integer, ByVal yyyy As Integer, ByVal userState As Object)
            If (Me.PobierzPotwierdzenia_MMyyyyOperationCompleted Is Nothing) Then
                Me.PobierzPotwierdzenia_MMyyyyOperationCompleted = AddressOf Me.OnPobierzPotwierdzenia_MMyyyyOperationCompleted
            End If
            Me.InvokeAsync("PobierzPotwierdzenia_MMyyyy", New Object() {MM, yyyy}, Me.PobierzPotwierdzenia_MMyyyyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises PobierzPotwierdzenia_MMyyyyCompleted only when a handler is attached, wrapping
        ''' the base args without throwing.
        ''' </summary>
        Private Sub OnPobierzPotwierdzenia_MMyyyyOperationCompleted(ByVal arg As Object)
            If (Not (Me.PobierzPotwierdzenia_MMyyyyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PobierzPotwierdzenia_MMyyyyCompleted(Me, New PobierzPotwierdzenia_MMyyyyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Day-level variant of the query. dd, MM and yyyy are sent as separate integer elements in
        ''' that order, with no check here that they form a real calendar day.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://taxfree.mf.gov.pl/TaxFree/PobierzPotwierdzenia_ddMMyyyy", RequestNamespace:="http://granica.gov.pl/TaxFree", ResponseNamespace:="http://granica.gov.pl/TaxFree", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PobierzPotwierdzenia_ddMMyyyy(ByVal dd As Integer, ByVal MM As Integer, ByVal yyyy As Integer) As <System.Xml.Serialization.XmlArrayItemAttribute("Potwierdzenie", IsNullable:=false)> TPotwierdzeniaRachunkow()
            ' The array order dd, MM, yyyy must match the parameter order, or the values land in
            ' the wrong elements.
            Dim results() As Object = Me.Invoke("PobierzPotwierdzenia_ddMMyyyy", New Object() {dd, MM, yyyy})
            Return CType(results(0),TPotwierdzeniaRachunkow())
        End Function
        
        ''' <summary>
        ''' Overload without userState; it forwards Nothing.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_ddMMyyyyAsync(ByVal dd As Integer, ByVal MM As Integer, ByVal yyyy As Integer)
            Me.PobierzPotwierdzenia_ddMMyyyyAsync(dd, MM, yyyy, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the day-level query asynchronously, reusing the cached callback after the first
        ''' call.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_ddMMyyyyAsync(ByVal dd As Integer, ByVal MM As Integer, ByVal yyyy As Integer, ByVal userState As Object)
            If (Me.PobierzPotwierdzenia_ddMMyyyyOperationCompleted Is Nothing) Then
                Me.PobierzPotwierdzenia_ddMMyyyyOperationCompleted = AddressOf Me.OnPobierzPotwierdzenia_ddMMyyyyOperationCompleted
            End If
            Me.InvokeAsync("PobierzPotwierdzenia_ddMMyyyy", New Object() {dd, MM, yyyy}, Me.PobierzPotwierdzenia_ddMMyyyyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises PobierzPotwierdzenia_ddMMyyyyCompleted only when a handler is attached. Failures
        ''' stay inside the event args.
        ''' </summary>
        Private Sub OnPobierzPotwierdzenia_ddMMyyyyOperationCompleted(ByVal arg As Object)
            If (Not (Me.PobierzPotwierdzenia_ddMMyyyyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PobierzPotwierdzenia_ddMMyyyyCompleted(Me, New PobierzPotwierdzenia_ddMMyyyyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes straight to the base class, which cancels the pending asynchronous call started
        ''' with the same userState. The typed event args then report Cancelled, and reading their
        ''' Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL is treated as not local, so the Uri constructor below is never given
            ' Nothing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for relative or malformed text, and both the constructor
            ' and the Url setter let that exception escape.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TRachunek
        Inherits Object
        
        ''' <summary>
        ''' Backing fields only. XmlSerializer reads and writes the public properties below, and
        ''' elements are emitted in the order those properties are declared.
        ''' </summary>
        Private wystawcaField As TWystawca
        
        Private podroznyField As TPodrozny
        
        Private nrRachunkuField As String
        
        ''' <summary>
        ''' Value type with no Specified companion, so it is always serialized. An unset instance
        ''' sends 0.
        ''' </summary>
        Private wartoscField As Decimal
        
        Private kodWalutyField As String
        
        ''' <summary>
        ''' Serialized with DataType date, so only the date part is written and any time of day is
        ''' dropped. An unset value is written as DateTime's minimum.
        ''' </summary>
        Private dataWystawieniaField As Date
        
        Private oCWyprowadzeniaField As String
        
        ''' <summary>
        ''' Holds either a String or a TRachunekListaAsortymentu. The two XmlElement attributes on
        ''' Item choose the element name from the runtime type.
        ''' </summary>
        Private itemField As Object
        
        Private uwagiField As String
        
        Public Property Wystawca() As TWystawca
            Get
                Return Me.wystawcaField
            End Get
            Set
                Me.wystawcaField = value
            End Set
        End Property
        
        Public Property Podrozny() As TPodrozny
            Get
                Return Me.podroznyField
            End Get
            Set
                Me.podroznyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrRachunku() As String
            Get
                Return Me.nrRachunkuField
            End Get
            Set
                Me.nrRachunkuField = value
            End Set
        End Property
        
        Public Property Wartosc() As Decimal
            Get
                Return Me.wartoscField
            End Get
            Set
                Me.wartoscField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property KodWaluty() As String
            Get
                Return Me.kodWalutyField
            End Get
            Set
                Me.kodWalutyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property DataWystawienia() As Date
            Get
                Return Me.dataWystawieniaField
            End Get
            Set
                Me.dataWystawieniaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property OCWyprowadzenia() As String
            Get
                Return Me.oCWyprowadzeniaField
            End Get
            Set
                Me.oCWyprowadzeniaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A String is written as OpisAsortymentu and a TRachunekListaAsortymentu as
        ''' ListaAsortymentu. Any other type makes serialization fail with
        ''' InvalidOperationException, and Nothing omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("OpisAsortymentu", GetType(String)),  _
         System.Xml.Serialization.XmlElementAttribute("ListaAsortymentu", GetType(TRachunekListaAsortymentu))>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
        
        Public Property Uwagi() As String
            Get
                Return Me.uwagiField
            End Get
            Set
                Me.uwagiField = value
            End Set
        End Property
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TWystawca
        Inherits Object
        
        ''' <summary>
        ''' Plain string fields. A field left as Nothing is omitted from the XML rather than sent as
        ''' an empty element, because none of these properties is marked IsNullable.
        ''' </summary>
        Private nazwaField As String
        
        Private nIPField As String
        
        ''' <summary>
        ''' Unlike NIP, REGON carries no token data type, so it is serialized as an ordinary string.
        ''' </summary>
        Private rEGONField As String
        
        ''' <summary>
        ''' Nested TAdres, written as a child element named Adres. Nothing omits it.
        ''' </summary>
        Private adresField As TAdres
        
        Public Property Nazwa() As String
            Get
                Return Me.nazwaField
            End Get
            Set
                Me.nazwaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NIP() As String
            Get
                Return Me.nIPField
            End Get
            Set
                Me.nIPField = value
            End Set
        End Property
        
        Public Property REGON() As String
            Get
                Return Me.rEGONField
            End Get
            Set
                Me.rEGONField = value
            End Set
        End Property
        
        Public Property Adres() As TAdres
            Get
                Return Me.adresField
            End Get
            Set
                Me.adresField = value
            End Set
        End Property
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TAdres
        Inherits Object
        
        ''' <summary>
        ''' Every TAdres property is serialized as xs:token, and a property left as Nothing produces
        ''' no element.
        ''' </summary>
        Private wojewodztwoField As String
        
        Private powiatField As String
        
        Private gminaField As String
        
        Private ulicaField As String
        
        Private nrBudynkuField As String
        
        Private nrLokaluField As String
        
        Private miejscowoscField As String
        
        Private kodPocztowyField As String
        
        Private pocztaField As String
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Wojewodztwo() As String
            Get
                Return Me.wojewodztwoField
            End Get
            Set
                Me.wojewodztwoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Powiat() As String
            Get
                Return Me.powiatField
            End Get
            Set
                Me.powiatField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Gmina() As String
            Get
                Return Me.gminaField
            End Get
            Set
                Me.gminaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Ulica() As String
            Get
                Return Me.ulicaField
            End Get
            Set
                Me.ulicaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrBudynku() As String
            Get
                Return Me.nrBudynkuField
            End Get
            Set
                Me.nrBudynkuField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrLokalu() As String
            Get
                Return Me.nrLokaluField
            End Get
            Set
                Me.nrLokaluField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Miejscowosc() As String
            Get
                Return Me.miejscowoscField
            End Get
            Set
                Me.miejscowoscField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property KodPocztowy() As String
            Get
                Return Me.kodPocztowyField
            End Get
            Set
                Me.kodPocztowyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Poczta() As String
            Get
                Return Me.pocztaField
            End Get
            Set
                Me.pocztaField = value
            End Set
        End Property
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TPotwierdzeniaRachunkow
        Inherits Object
        
        ''' <summary>
        ''' Returned by both query operations as the items of the response array, each item named
        ''' Potwierdzenie.
        ''' </summary>
        Private nIPField As String
        
        ''' <summary>
        ''' Serialized as repeated Rachunek elements with no wrapper element, because XmlElement is
        ''' applied to an array property. Code reading a response should check for both Nothing and
        ''' a zero-length array.
        ''' </summary>
        Private rachunekField() As TPotwierdzeniaRachunkowRachunek
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NIP() As String
            Get
                Return Me.nIPField
            End Get
            Set
                Me.nIPField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Rachunek")>  _
        Public Property Rachunek() As TPotwierdzeniaRachunkowRachunek()
            Get
                Return Me.rachunekField
            End Get
            Set
                Me.rachunekField = value
            End Set
        End Property
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://granica.gov.pl/TaxFree/TZ"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TPotwierdzeniaRachunkowRachunek
        Inherits Object
        
        ''' <summary>
        ''' Row type nested inside TPotwierdzeniaRachunkow. AnonymousType makes it map to an inline
        ''' schema type rather than a named one.
        ''' </summary>
        Private nrRachunkuField As String
        
        ''' <summary>
        ''' Always present after deserialization. If the response lacks the element, it stays 0.
        ''' </summary>
        Private wartoscField As Decimal
        
        Private nrPozycjiField As String
        
        Private nrStemplaStalyField As String
        
        Private nrStemplaZmiennyField As String
        
        Private oCWyprowadzeniaField As String
        
        ''' <summary>
        ''' Read with DataType date, so only the date part is expected in the XML.
        ''' </summary>
        Private dataWyprowadzeniaField As Date
        
        ''' <summary>
        ''' Deserialized from element text that must match a TLStatus member name, C, U or I,
        ''' exactly. Any other text makes deserialization fail. A missing element leaves the default
        ''' member C, whose underlying value is 0.
        ''' </summary>
        Private statusField As TLStatus
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrRachunku() As String
            Get
                Return Me.nrRachunkuField
            End Get
            Set
                Me.nrRachunkuField = value
            End Set
        End Property
        
        Public Property Wartosc() As Decimal
            Get
                Return Me.wartoscField
            End Get
            Set
                Me.wartoscField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrPozycji() As String
            Get
                Return Me.nrPozycjiField
            End Get
            Set
                Me.nrPozycjiField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrStemplaStaly() As String
            Get
                Return Me.nrStemplaStalyField
            End Get
            Set
                Me.nrStemplaStalyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrStemplaZmienny() As String
            Get
                Return Me.nrStemplaZmiennyField
            End Get
            Set
                Me.nrStemplaZmiennyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property OCWyprowadzenia() As String
            Get
                Return Me.oCWyprowadzeniaField
            End Get
            Set
                Me.oCWyprowadzeniaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property DataWyprowadzenia() As Date
            Get
                Return Me.dataWyprowadzeniaField
            End Get
            Set
                Me.dataWyprowadzeniaField = value
            End Set
        End Property
        
        Public Property Status() As TLStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TPodrozny
        Inherits Object
        
        ''' <summary>
        ''' String fields, each written as xs:token and omitted when Nothing.
        ''' </summary>
        Private imieField As String
        
        Private nazwiskoField As String
        
        Private nrPaszportuField As String
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Imie() As String
            Get
                Return Me.imieField
            End Get
            Set
                Me.imieField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property Nazwisko() As String
            Get
                Return Me.nazwiskoField
            End Get
            Set
                Me.nazwiskoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
        Public Property NrPaszportu() As String
            Get
                Return Me.nrPaszportuField
            End Get
            Set
                Me.nrPaszportuField = value
            End Set
        End Property
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://granica.gov.pl/TaxFree/TZ"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TRachunekListaAsortymentu
        Inherits Object
        
        ''' <summary>
        ''' Written as repeated Asortyment elements without a wrapper, each holding a TLAsortyment
        ''' member name as text.
        ''' </summary>
        Private asortymentField() As TLAsortyment
        
        ''' <summary>
        ''' Free-text companion to the enumerated list. It is a plain string, not a token.
        ''' </summary>
        Private innyAsortymentField As String
        
        <System.Xml.Serialization.XmlElementAttribute("Asortyment")>  _
        Public Property Asortyment() As TLAsortyment()
            Get
                Return Me.asortymentField
            End Get
            Set
                Me.asortymentField = value
            End Set
        End Property
        
        Public Property InnyAsortyment() As String
            Get
                Return Me.innyAsortymentField
            End Get
            Set
                Me.innyAsortymentField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The results array taken from InvokeCompletedEventArgs. Element 0 holds the operation's
        ''' return value when the call succeeded.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the completion callback, builds these
        ''' args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws InvalidOperationException when the call was cancelled,
        ''' and TargetInvocationException wrapping Error when it failed. Handlers should check
        ''' Cancelled and Error before reading Result.
        ''' </summary>
        Public ReadOnly Property Result() As TRachunek()
            Get
                Me.RaiseExceptionIfNecessary
                ' Cast of element 0 back to the declared array type. It is reached only when the
                ' call neither failed nor was cancelled.
                Return CType(Me.results(0),TRachunek())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PobierzPotwierdzenia_MMyyyyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values of PobierzPotwierdzenia_MMyyyy, with element 0 holding the array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only by OnPobierzPotwierdzenia_MMyyyyOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws, as the other Result properties do, when the call failed or was cancelled.
        ''' Otherwise it returns the TPotwierdzeniaRachunkow array.
        ''' </summary>
        Public ReadOnly Property Result() As TPotwierdzeniaRachunkow()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),TPotwierdzeniaRachunkow())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PobierzPotwierdzenia_ddMMyyyyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return values of PobierzPotwierdzenia_ddMMyyyy, with element 0 holding the array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only by OnPobierzPotwierdzenia_ddMMyyyyOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same throw-or-return rule as the other Result properties.
        ''' </summary>
        Public ReadOnly Property Result() As TPotwierdzeniaRachunkow()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),TPotwierdzeniaRachunkow())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the upload completion. It is invoked on the synchronization context
    ''' captured when the asynchronous call started.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventHandler(ByVal sender As Object, ByVal e As PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for the month-and-year query completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PobierzPotwierdzenia_MMyyyyCompletedEventHandler(ByVal sender As Object, ByVal e As PobierzPotwierdzenia_MMyyyyCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for the day-level query completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PobierzPotwierdzenia_ddMMyyyyCompletedEventHandler(ByVal sender As Object, ByVal e As PobierzPotwierdzenia_ddMMyyyyCompletedEventArgs)
    
    ''' <summary>
    ''' The member names themselves are the XML text, so renaming a member, including its Polish
    ''' letters, changes the value sent or accepted. The underlying numbers never appear on the
    ''' wire.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TL"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0")>  _
    Public Enum TLAsortyment
        
        AGD
        
        BUDOWLANE
        
        CHEMIA
        
        ELEKTRONARZĘDZIA
        
        ELEKTRONIKA
        
        HIGIENA
        
        KOSMETYKI
        
        ODZIEŻ
        
        OGRODNICZE
        
        RTV
        
        SPOŻYWCZE
        
        TEKSTYLIA
        
        BIŻUTERIA
        
        CZĘŚCI_SAMOCHODOWE
    End Enum
    
    ''' <summary>
    ''' Serialized by member name only, so the single letters are the exact text exchanged. Adding
    ''' or renaming a member changes which response values deserialize without error.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TL"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0")>  _
    Public Enum TLStatus
        
        C
        
        U
        
        I
    End Enum
End Namespace

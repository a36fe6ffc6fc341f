' Client proxy for a SOAP web service, plus the XML-serializable classes its messages carry.
' ModulSprzedazy reads its endpoint from the application settings. It sends TRachunek arrays with
' PrzekazRachunkowTaxFreeDoPoczekalni and fetches TPotwierdzeniaRachunkow arrays by month or by
' day, either blocking through Invoke or returning at once through InvokeAsync. An asynchronous
' call finishes in a private callback, which wraps the raw results in a typed CompletedEventArgs
' object and raises the matching public event; reading Result on that object rethrows a failure or
' cancellation. The Url and UseDefaultCredentials properties share the
' useDefaultCredentialsSetExplicitly flag, so default credentials switched on automatically for a
' localhost endpoint are switched off again when the URL moves to another host, unless a caller
' set them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace pl.gov.granica.www
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding and namespace that the operations below are
    ''' sent under. DebuggerStepThrough makes the debugger step over these members rather than into
    ''' them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ModulSprzedazySoap", [Namespace]:="http://granica.gov.pl/TaxFree")>  _
    Public Class ModulSprzedazy
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks for the three asynchronous operations. Each stays Nothing until its
        ''' Async method first runs, then the same delegate is reused for later calls on this
        ''' instance.
        ''' </summary>
        Private PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PobierzPotwierdzenia_MMyyyyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PobierzPotwierdzenia_ddMMyyyyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True when a caller assigns UseDefaultCredentials, or when the constructor finds
        ''' a non-local URL. While it is False, the Url setter may turn default credentials off by
        ''' itself when the URL leaves localhost.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from the application settings entry. For a localhost endpoint on port
        ''' 1024 or above, it switches on default credentials and records this as an automatic
        ''' choice rather than a caller's.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url setter. If MyBase.Url is still
            ' Nothing or empty here, IsLocalFileSystemWebService returns False for the old value
            ' and the setter leaves credentials alone.
            Me.Url = Global.JK_Granica_TaxFree_Opt.My.MySettings.Default.JK_Granica_TaxFree_Opt_pl_gov_granica_www_ModulSprzedazy
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowing property also sets
                ' useDefaultCredentialsSetExplicitly to True, so the next line must come after it
                ' to mark the choice as automatic. Swapping the two lines would leave the flag
                ' True and stop the Url setter from ever undoing this.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint counts as configured on purpose, so later Url
                ' changes never alter UseDefaultCredentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Declared Shadows rather than Overrides, so the credential check below runs only when Url
        ''' is set through a ModulSprzedazy reference. Setting Url through a base-class reference
        ''' skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: the old URL is localhost on port 8080, the flag is False, and the new
                ' URL is on another host; all three tests pass and default credentials are turned
                ' off. If the new URL is localhost on port 9000, the last test fails and they stay
                ' on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through
                    ' Me.UseDefaultCredentials would record this automatic reset as a caller's
                    ' decision.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The test above reads the old MyBase.Url, so it must run before this assignment
                ' replaces it.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, counts as the caller's decision and turns off
        ''' the automatic handling in the Url setter from then on.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the private OnXxxOperationCompleted callbacks when the matching asynchronous
        ''' call finishes. A caller must attach a handler before starting the call to see the
        ''' outcome.
        ''' </summary>
        Public Event PrzekazRachunkowTaxFreeDoPoczekalniCompleted As PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventHandler
        
        Public Event PobierzPotwierdzenia_MMyyyyCompleted As PobierzPotwierdzenia_MMyyyyCompletedEventHandler
        
        Public Event PobierzPotwierdzenia_ddMMyyyyCompleted As PobierzPotwierdzenia_ddMMyyyyCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal with the wrapped style: the request is one element named after the
        ''' operation, holding the parameters as child elements. The first attribute argument is
        ''' sent as the SOAPAction header. Each request item is written as a RachunekTaxFree element
        ''' inside a wrapper named after the parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://taxfree.mf.gov.pl/TaxFree/PrzekazRachunkowTaxFreeDoPoczekalni", RequestNamespace:="http://granica.gov.pl/TaxFree", ResponseNamespace:="http://granica.gov.pl/TaxFree", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PrzekazRachunkowTaxFreeDoPoczekalni(<System.Xml.Serialization.XmlArrayItemAttribute("RachunekTaxFree", IsNullable:=false)> ByVal RachunkiTaxFree() As TRachunek) As <System.Xml.Serialization.XmlArrayItemAttribute("RachunekTaxFree", IsNullable:=false)> TRachunek()
            ' Blocks until the response arrives or the call fails; SOAP faults and transport
            ' errors come out of Invoke as exceptions. The name string must match this method's
            ' name, and the object array lists the arguments in parameter order.
            Dim results() As Object = Me.Invoke("PrzekazRachunkowTaxFreeDoPoczekalni", New Object() {RachunkiTaxFree})
            ' results(0) holds the deserialized return value, read back from RachunekTaxFree item
            ' elements into a TRachunek array.
            Return CType(results(0),TRachunek())
        End Function
        
        ''' <summary>
        ''' Returns at once; the outcome arrives only through the
        ''' PrzekazRachunkowTaxFreeDoPoczekalniCompleted event, whose UserState will be Nothing.
        ''' </summary>
        Public Overloads Sub PrzekazRachunkowTaxFreeDoPoczekalniAsync(ByVal RachunkiTaxFree() As TRachunek)
            Me.PrzekazRachunkowTaxFreeDoPoczekalniAsync(RachunkiTaxFree, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is passed back in the event arguments and identifies the call for CancelAsync.
        ''' The base class expects a distinct userState for each call that is outstanding at the
        ''' same time.
        ''' </summary>
        Public Overloads Sub PrzekazRachunkowTaxFreeDoPoczekalniAsync(ByVal RachunkiTaxFree() As TRachunek, ByVal userState As Object)
            ' Binds the completion callback once, on first use.
            If (Me.PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted Is Nothing) Then
                Me.PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted = AddressOf Me.OnPrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted
            End If
            ' The base class runs the request in the background and posts the callback back
            ' through the synchronization context captured here. When the caller runs on a UI
            ' thread, the event is therefore raised on that thread.
            Me.InvokeAsync("PrzekazRachunkowTaxFreeDoPoczekalni", New Object() {RachunkiTaxFree}, Me.PrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is the InvokeCompletedEventArgs built by the base class, carrying the results array,
        ''' any error, the cancellation flag and the original userState.
        ''' </summary>
        Private Sub OnPrzekazRachunkowTaxFreeDoPoczekalniOperationCompleted(ByVal arg As Object)
            ' PrzekazRachunkowTaxFreeDoPoczekalniCompletedEvent is the hidden backing field Visual
            ' Basic creates for the event. With no handler attached, the result, including any
            ' error, is dropped unseen.
            If (Not (Me.PrzekazRachunkowTaxFreeDoPoczekalniCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array is passed on uncast; the typed Result property casts it
                ' only when read.
                RaiseEvent PrzekazRachunkowTaxFreeDoPoczekalniCompleted(Me, New PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped document/literal shape. The month and year go out as two integer child
        ''' elements, in the order MM then yyyy.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://taxfree.mf.gov.pl/TaxFree/PobierzPotwierdzenia_MMyyyy", RequestNamespace:="http://granica.gov.pl/TaxFree", ResponseNamespace:="http://granica.gov.pl/TaxFree", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PobierzPotwierdzenia_MMyyyy(ByVal MM As Integer, ByVal yyyy As Integer) As <System.Xml.Serialization.XmlArrayItemAttribute("Potwierdzenie", IsNullable:=false)> TPotwierdzeniaRachunkow()
            ' No range check happens here: an MM of 13 or a two-digit year is sent to the service
            ' unchanged.
            Dim results() As Object = Me.Invoke("PobierzPotwierdzenia_MMyyyy", New Object() {MM, yyyy})
            ' Each array element is a TPotwierdzeniaRachunkow read from a Potwierdzenie item
            ' element.
            Return CType(results(0),TPotwierdzeniaRachunkow())
        End Function
        
        ''' <summary>
        ''' Overload without user state; the completion event reports UserState as Nothing.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_MMyyyyAsync(ByVal MM As Integer, ByVal yyyy As Integer)
            Me.PobierzPotwierdzenia_MMyyyyAsync(MM, yyyy, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the month query in the background and returns immediately. The result and any
        ''' error arrive through PobierzPotwierdzenia_MMyyyyCompleted together with userState.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_MMyyyyAsync(ByVal MM As Integer, ByVal yyyy As Integer, ByVal userState As Object)
            ' The month callback is created on first use and reused for later calls on this
            ' instance.
            If (Me.PobierzPotwierdzenia_MMyyyyOperationCompleted Is Nothing) Then
                Me.PobierzPotwierdzenia_MMyyyyOperationCompleted = AddressOf Me.OnPobierzPotwierdzenia_MMyyyyOperationCompleted
            End If
            ' The argument order MM, yyyy here must match the synchronous call and the method
            ' signature so that the values serialize into the right elements.
            Me.InvokeAsync("PobierzPotwierdzenia_MMyyyy", New Object() {MM, yyyy}, Me.PobierzPotwierdzenia_MMyyyyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base class's untyped completion data into the event's typed arguments.
        ''' </summary>
        Private Sub OnPobierzPotwierdzenia_MMyyyyOperationCompleted(ByVal arg As Object)
            ' Checks the event's backing field so that the typed arguments are built only when a
            ' handler is attached.
            If (Not (Me.PobierzPotwierdzenia_MMyyyyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PobierzPotwierdzenia_MMyyyyCompleted(Me, New PobierzPotwierdzenia_MMyyyyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Day-level variant of the query. dd, MM and yyyy go out as three integer elements in that
        ''' order, also without validation, so 31, 2 and 2020 are sent exactly as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://taxfree.mf.gov.pl/TaxFree/PobierzPotwierdzenia_ddMMyyyy", RequestNamespace:="http://granica.gov.pl/TaxFree", ResponseNamespace:="http://granica.gov.pl/TaxFree", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PobierzPotwierdzenia_ddMMyyyy(ByVal dd As Integer, ByVal MM As Integer, ByVal yyyy As Integer) As <System.Xml.Serialization.XmlArrayItemAttribute("Potwierdzenie", IsNullable:=false)> TPotwierdzeniaRachunkow()
            ' Blocks like the month query; errors surface as exceptions from Invoke.
            Dim results() As Object = Me.Invoke("PobierzPotwierdzenia_ddMMyyyy", New Object() {dd, MM, yyyy})
            Return CType(results(0),TPotwierdzeniaRachunkow())
        End Function
        
        ''' <summary>
        ''' No-userState form of the day query; UserState in the event will be Nothing.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_ddMMyyyyAsync(ByVal dd As Integer, ByVal MM As Integer, ByVal yyyy As Integer)
            Me.PobierzPotwierdzenia_ddMMyyyyAsync(dd, MM, yyyy, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The outcome arrives through PobierzPotwierdzenia_ddMMyyyyCompleted, and
        ''' userState identifies this call for CancelAsync.
        ''' </summary>
        Public Overloads Sub PobierzPotwierdzenia_ddMMyyyyAsync(ByVal dd As Integer, ByVal MM As Integer, ByVal yyyy As Integer, ByVal userState As Object)
            ' Lazily creates the day-query callback, once per instance.
            If (Me.PobierzPotwierdzenia_ddMMyyyyOperationCompleted Is Nothing) Then
                Me.PobierzPotwierdzenia_ddMMyyyyOperationCompleted = AddressOf Me.OnPobierzPotwierdzenia_ddMMyyyyOperationCompleted
            End If
            ' The arguments are boxed in the order dd, MM, yyyy, matching the parameter order of
            ' the operation.
            Me.InvokeAsync("PobierzPotwierdzenia_ddMMyyyy", New Object() {dd, MM, yyyy}, Me.PobierzPotwierdzenia_ddMMyyyyOperationCompleted, userState)
        End Sub
        
        Private Sub OnPobierzPotwierdzenia_ddMMyyyyOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the finished call is ignored.
            If (Not (Me.PobierzPotwierdzenia_ddMMyyyyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PobierzPotwierdzenia_ddMMyyyyCompleted(Me, New PobierzPotwierdzenia_ddMMyyyyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Public entry to the base CancelAsync, which cancels the pending asynchronous call that
        ''' was started with this same userState object. The completion event then reports
        ''' Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed string. That
            ' exception then leaves the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Record sent to and returned by PrzekazRachunkowTaxFreeDoPoczekalni. XmlType places its
    ''' elements in the TZ namespace, and Serializable also allows runtime serialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ")>  _
    Public Class TRachunek
        
        Private wystawcaField As TWystawca
        
        Private podroznyField As TPodrozny
        
        Private nrRachunkuField As String
        
        ''' <summary>
        ''' Decimal cannot be Nothing and has no matching Specified member, so an unset Wartosc is
        ''' still serialized, as 0.
        ''' </summary>
        Private wartoscField As Decimal
        
        Private kodWalutyField As String
        
        Private dataWystawieniaField As Date
        
        Private oCWyprowadzeniaField As String
        
        ''' <summary>
        ''' Holds either a String or a TRachunekListaAsortymentu; the Item property decides which
        ''' element name is written.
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
        
        ''' <summary>
        ''' DataType token makes the serializer treat this string as an XML Schema token.
        ''' </summary>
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
        
        ''' <summary>
        ''' With DataType date, only the calendar day is written and the time part of the Date is
        ''' dropped. An unset value is still serialized, as the minimum Date.
        ''' </summary>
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
        ''' The runtime type of the value picks the element: a String is written as OpisAsortymentu,
        ''' and a TRachunekListaAsortymentu as ListaAsortymentu. When reading, the element name
        ''' decides which type is stored. A value of any other type makes XmlSerializer throw.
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
        
        ''' <summary>
        ''' Plain xsd:string with no token type; Nothing omits the element.
        ''' </summary>
        Public Property Uwagi() As String
            Get
                Return Me.uwagiField
            End Get
            Set
                Me.uwagiField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Nested in TRachunek under Wystawca: a name, two identifier strings and a TAdres.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ")>  _
    Public Class TWystawca
        
        Private nazwaField As String
        
        Private nIPField As String
        
        Private rEGONField As String
        
        Private adresField As TAdres
        
        Public Property Nazwa() As String
            Get
                Return Me.nazwaField
            End Get
            Set
                Me.nazwaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' NIP is token-typed, while Nazwa and REGON are plain strings.
        ''' </summary>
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
    
    ''' <summary>
    ''' Nine string parts, each written as a token element. A part left as Nothing is left out of
    ''' the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ")>  _
    Public Class TAdres
        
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
    
    ''' <summary>
    ''' One element of the array returned by both confirmation queries: a NIP plus its Rachunek
    ''' entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ")>  _
    Public Class TPotwierdzeniaRachunkow
        
        Private nIPField As String
        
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
        
        ''' <summary>
        ''' XmlElement on an array writes the items as repeated Rachunek elements directly inside
        ''' the parent, with no wrapper element around them.
        ''' </summary>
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
    
    ''' <summary>
    ''' AnonymousType means the schema declares this type inline inside the Rachunek element, so its
    ''' class name never appears in the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://granica.gov.pl/TaxFree/TZ")>  _
    Public Class TPotwierdzeniaRachunkowRachunek
        
        Private nrRachunkuField As String
        
        ''' <summary>
        ''' A value type, so it reads as 0 when the element is absent from the response.
        ''' </summary>
        Private wartoscField As Decimal
        
        Private nrPozycjiField As String
        
        Private nrStemplaStalyField As String
        
        Private nrStemplaZmiennyField As String
        
        Private oCWyprowadzeniaField As String
        
        Private dataWyprowadzeniaField As Date
        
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
        
        ''' <summary>
        ''' Read as a date-only value; the time part is midnight.
        ''' </summary>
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
    
    ''' <summary>
    ''' Nested in TRachunek under Podrozny: three token-typed strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://granica.gov.pl/TaxFree/TZ")>  _
    Public Class TPodrozny
        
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
    
    ''' <summary>
    ''' One of the two possible contents of TRachunek.Item: repeated Asortyment elements plus an
    ''' optional InnyAsortyment string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://granica.gov.pl/TaxFree/TZ")>  _
    Public Class TRachunekListaAsortymentu
        
        Private asortymentField() As TLAsortyment
        
        Private innyAsortymentField As String
        
        ''' <summary>
        ''' Like Rachunek above, an unwrapped list: each TLAsortyment becomes its own Asortyment
        ''' element.
        ''' </summary>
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
    
    ''' <summary>
    ''' Typed completion arguments for the transfer call. The untyped results array is stored as
    ''' received and cast only when Result is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so it can be built only inside this assembly, for example by the
        ''' OnXxxOperationCompleted callbacks in ModulSprzedazy.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As TRachunek()
            Get
                ' Throws a TargetInvocationException wrapping Error when the call failed, or
                ' InvalidOperationException when it was cancelled, so results(0) is read only
                ' after a normal completion.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),TRachunek())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the month query, built the same way as the transfer call's.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PobierzPotwierdzenia_MMyyyyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As TPotwierdzeniaRachunkow()
            Get
                ' Rethrows the stored failure or cancellation before the array is cast.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),TPotwierdzeniaRachunkow())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the day query.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PobierzPotwierdzenia_ddMMyyyyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As TPotwierdzeniaRachunkow()
            Get
                Me.RaiseExceptionIfNecessary
                ' Cast to the same TPotwierdzeniaRachunkow array type as the synchronous day query
                ' returns.
                Return CType(Me.results(0),TPotwierdzeniaRachunkow())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signatures for the three completion events; sender is the ModulSprzedazy instance
    ''' that raised the event.
    ''' </summary>
    Public Delegate Sub PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventHandler(ByVal sender As Object, ByVal e As PrzekazRachunkowTaxFreeDoPoczekalniCompletedEventArgs)
    Public Delegate Sub PobierzPotwierdzenia_MMyyyyCompletedEventHandler(ByVal sender As Object, ByVal e As PobierzPotwierdzenia_MMyyyyCompletedEventArgs)
    Public Delegate Sub PobierzPotwierdzenia_ddMMyyyyCompletedEventHandler(ByVal sender As Object, ByVal e As PobierzPotwierdzenia_ddMMyyyyCompletedEventArgs)
End Namespace

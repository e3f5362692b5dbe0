Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.lorrodex.webservices

    ''' <summary>
    ''' Client proxy for the unit_get_xml SOAP service. The binding name and namespace here, and the
    ''' action and namespaces on every method below, must match what the service publishes, or the
    ''' service will not recognise the requests. DebuggerStepThrough makes stepping into a call skip
    ''' this class's code. DesignerCategory makes the file open as code instead of in the component
    ''' designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="unit_get_xmlSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class unit_get_xml
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' There is one completion callback field per operation, each empty until that operation is
        ''' first called asynchronously.
        ''' </summary>
        Private GetXML_DataOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Delegate to OnGetXML_PingOperationCompleted. GetXML_PingAsync assigns it and then passes
        ''' it to InvokeAsync for every asynchronous ping started on this instance.
        ''' </summary>
        Private GetXML_PingOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Delegate for PostXML_Route completions. The base class calls it with the finished call's
        ''' InvokeCompletedEventArgs, and OnPostXML_RouteOperationCompleted turns those into the
        ''' PostXML_RouteCompleted event.
        ''' </summary>
        Private PostXML_RouteOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Reused completion delegate for PostXML_PointOfInterest. Like the other delegate fields,
        ''' it is never cleared once set, so it stays for the life of this proxy instance.
        ''' </summary>
        Private PostXML_PointOfInterestOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for PostXML_Message. Every asynchronous message post from this
        ''' instance shares it, and calls are told apart only by their userState.
        ''' </summary>
        Private PostXML_MessageOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for PostXML_RefMessage. It is kept apart from the PostXML_Message
        ''' one, so the two events stay distinct even when both operations are pending at once.
        ''' </summary>
        Private PostXML_RefMessageOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for the fourteen-argument InsertXML_MainOrder operation. Its
        ''' userState overload sets it on first use.
        ''' </summary>
        Private InsertXML_MainOrderOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for InsertXML_SubOrder. It is passed with every asynchronous
        ''' sub-order insert made on this instance.
        ''' </summary>
        Private InsertXML_SubOrderOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for InsertXML_RouteSubOrder. It routes to its own handler, even
        ''' though the operation differs from InsertXML_SubOrder only in its location parameters.
        ''' </summary>
        Private InsertXML_RouteSubOrderOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for PostXML_EntireOrder. This operation has the same parameter list
        ''' as two others, so this separate delegate is what keeps each result on the right event.
        ''' </summary>
        Private PostXML_EntireOrderOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for PostXML_MainOrder. It is kept apart from the PostXML_EntireOrder
        ''' delegate for the same reason, although the arguments look identical.
        ''' </summary>
        Private PostXML_MainOrderOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for PostXML_SubOrder. It is used only by the userState overload of
        ''' PostXML_SubOrderAsync.
        ''' </summary>
        Private PostXML_SubOrderOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for DeleteXML_Order. A delete result is reported only through
        ''' DeleteXML_OrderCompleted and never through any of the post events.
        ''' </summary>
        Private DeleteXML_OrderOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_OrderStatus. Its userState overload creates it on the
        ''' first asynchronous status query.
        ''' </summary>
        Private GetXML_OrderStatusOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for PostXML_Response, the operation whose argument list starts with
        ''' szResponse.
        ''' </summary>
        Private PostXML_ResponseOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_Response. It is separate from the PostXML_Response
        ''' delegate, even though both operations start with szResponse.
        ''' </summary>
        Private GetXML_ResponseOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_Expences. The name keeps the same spelling as the
        ''' operation it serves.
        ''' </summary>
        Private GetXML_ExpencesOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_Fuel. It is used only when a fuel query is started
        ''' asynchronously.
        ''' </summary>
        Private GetXML_FuelOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_Status. It is assigned on the first asynchronous status
        ''' call made on this instance.
        ''' </summary>
        Private GetXML_StatusOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_BorderCrossing. It leads to
        ''' OnGetXML_BorderCrossingOperationCompleted.
        ''' </summary>
        Private GetXML_BorderCrossingOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for the single-date GetXML_PotniData operation.
        ''' </summary>
        Private GetXML_PotniDataOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_PotniDataRange. It is separate from the single-date one,
        ''' so range replies raise their own event.
        ''' </summary>
        Private GetXML_PotniDataRangeOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_UnitsLocationData.
        ''' </summary>
        Private GetXML_UnitsLocationDataOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_UnitsGPSLocationData. It is kept apart from the plain
        ''' location delegate, so the two replies never share an event.
        ''' </summary>
        Private GetXML_UnitsGPSLocationDataOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_UnitsLocationImage. It carries the completion of a call
        ''' whose reply node may be large.
        ''' </summary>
        Private GetXML_UnitsLocationImageOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_TrailerHistory.
        ''' </summary>
        Private GetXML_TrailerHistoryOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_YesterdaysMessages, an operation that takes only the
        ''' customer and machine IDs.
        ''' </summary>
        Private GetXML_YesterdaysMessagesOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_MessageByRef.
        ''' </summary>
        Private GetXML_MessageByRefOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_CANTemp. Its userState overload sets it on first use.
        ''' </summary>
        Private GetXML_CANTempOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for the from/to query GetXML_WorkRecords.
        ''' </summary>
        Private GetXML_WorkRecordsOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_ChatClients.
        ''' </summary>
        Private GetXML_ChatClientsOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for the from/to query GetXML_FMSData.
        ''' </summary>
        Private GetXML_FMSDataOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for SetXML_VehicleGoal, one of the two Set operations in this class.
        ''' </summary>
        Private SetXML_VehicleGoalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for SetXML_VehicleMemo.
        ''' </summary>
        Private SetXML_VehicleMemoOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for the from/to query GetXML_IOPLog.
        ''' </summary>
        Private GetXML_IOPLogOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_CustomerDrivers.
        ''' </summary>
        Private GetXML_CustomerDriversOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for GetXML_DriverLogin, the last operation in this class.
        ''' </summary>
        Private GetXML_DriverLoginOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local URL.
        ''' While it is False, the Url setter may switch them off. Any explicit set of
        ''' UseDefaultCredentials makes it True for good.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Takes no arguments. The URL and the credential state are settled before the constructor
        ''' returns, so a new instance can make calls without any further setup.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first. When the Url assignment below runs, the Url
            ' setter's first check sees the base default and not a local URL, so that assignment
            ' never clears credentials.
            MyBase.New
            ' The URL is read from the application settings when the object is built. Changing
            ' that setting later does not affect instances that already exist. The assignment goes
            ' through the shadowing Url setter below, not straight to the base property.
            Me.Url = My.MySettings.Default.POTNI_NET_com_lorrodex_webservices_unit_get_xml
            ' The configured URL is checked once, here. For a local URL, default credentials are
            ' turned on but still count as automatic, so the Url setter may turn them off later.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowing UseDefaultCredentials property, which marks the
                ' setting as explicit. The next line must stay after this one to clear that mark
                ' again. If the order is swapped, a later move to a remote URL would keep sending
                ' the current user's credentials.
                Me.UseDefaultCredentials = true
                ' Trace: with a configured URL on localhost at port 8080, UseDefaultCredentials
                ' ends up True and the flag False. Setting Url later to a remote host finds the
                ' old URL local, the flag False and the new URL not local, so credentials are
                ' cleared.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote URL nothing is turned on, yet the setting counts as explicit. After
                ' this, Url changes on this instance never touch credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' This property shadows the base one rather than overriding it. Code holding this object
        ''' as SoapHttpClientProtocol or another base type reads and writes the base Url directly
        ''' and skips the credential rule below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads the base value directly. A read through this property and a read through a
                ' base-typed reference always agree; only writes differ between the two paths.
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three conditions hold: the old URL
                ' is local, the setting is still automatic, and the new URL is not local. This way
                ' the current user's credentials are not sent to a new remote host unless the
                ' caller asked for it. The conditions short-circuit, so the new value is parsed
                ' only when the first two hold.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property, not the shadowing one, so the flag stays
                    ' False. Nothing sets default credentials again afterwards, even if the URL is
                    ' moved back to a local one.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is written only after the check above, because the check needs the
                ' old value from MyBase.Url. Writing first would make the old and new URLs the
                ' same, and the rule could never fire.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' This also shadows the base property. Setting UseDefaultCredentials through a base-typed
        ''' reference changes the value but leaves the flag unset, so a later Url change can still
        ''' switch it off.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' The value itself is not copied into any field here. Only the flag records that a
                ' set happened.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag is raised. If the base setter threw,
                ' the flag would stay as it was.
                MyBase.UseDefaultCredentials = value
                ' Any set through this property, even to the value already in place, stops the Url
                ' setter from changing credentials on this instance from then on.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Raised only for calls started through GetXML_DataAsync, never for the blocking
        ''' GetXML_Data.
        ''' </summary>
        Public Event GetXML_DataCompleted As GetXML_DataCompletedEventHandler

        ''' <summary>
        ''' Raised with the ping reply, or with the error or cancellation, but only for pings
        ''' started through GetXML_PingAsync.
        ''' </summary>
        Public Event GetXML_PingCompleted As GetXML_PingCompletedEventHandler

        ''' <summary>
        ''' Raised once for each asynchronous PostXML_Route call, if at least one handler is
        ''' attached when that call finishes.
        ''' </summary>
        Public Event PostXML_RouteCompleted As PostXML_RouteCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous PostXML_PointOfInterest results. Handlers tell overlapping calls
        ''' apart by the UserState carried in the args.
        ''' </summary>
        Public Event PostXML_PointOfInterestCompleted As PostXML_PointOfInterestCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous PostXML_Message results. A call made through the blocking
        ''' PostXML_Message never raises it.
        ''' </summary>
        Public Event PostXML_MessageCompleted As PostXML_MessageCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous PostXML_RefMessage results. It is separate from
        ''' PostXML_MessageCompleted.
        ''' </summary>
        Public Event PostXML_RefMessageCompleted As PostXML_RefMessageCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous InsertXML_MainOrder results.
        ''' </summary>
        Public Event InsertXML_MainOrderCompleted As InsertXML_MainOrderCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous InsertXML_SubOrder results.
        ''' </summary>
        Public Event InsertXML_SubOrderCompleted As InsertXML_SubOrderCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous InsertXML_RouteSubOrder results. It is not raised for
        ''' InsertXML_SubOrder calls.
        ''' </summary>
        Public Event InsertXML_RouteSubOrderCompleted As InsertXML_RouteSubOrderCompletedEventHandler

        ''' <summary>
        ''' Reports PostXML_EntireOrder completions only. PostXML_MainOrder and DeleteXML_Order use
        ''' their own events, even though their arguments are the same.
        ''' </summary>
        Public Event PostXML_EntireOrderCompleted As PostXML_EntireOrderCompletedEventHandler

        ''' <summary>
        ''' Reports PostXML_MainOrder completions only.
        ''' </summary>
        Public Event PostXML_MainOrderCompleted As PostXML_MainOrderCompletedEventHandler

        ''' <summary>
        ''' Reports PostXML_SubOrder completions.
        ''' </summary>
        Public Event PostXML_SubOrderCompleted As PostXML_SubOrderCompletedEventHandler

        ''' <summary>
        ''' Reports DeleteXML_Order completions. A handler attached only to the post events never
        ''' learns that a delete finished.
        ''' </summary>
        Public Event DeleteXML_OrderCompleted As DeleteXML_OrderCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_OrderStatus results.
        ''' </summary>
        Public Event GetXML_OrderStatusCompleted As GetXML_OrderStatusCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous PostXML_Response results.
        ''' </summary>
        Public Event PostXML_ResponseCompleted As PostXML_ResponseCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_Response results.
        ''' </summary>
        Public Event GetXML_ResponseCompleted As GetXML_ResponseCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_Expences results. The event name keeps the operation's
        ''' spelling.
        ''' </summary>
        Public Event GetXML_ExpencesCompleted As GetXML_ExpencesCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_Fuel results.
        ''' </summary>
        Public Event GetXML_FuelCompleted As GetXML_FuelCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_Status results.
        ''' </summary>
        Public Event GetXML_StatusCompleted As GetXML_StatusCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_BorderCrossing results.
        ''' </summary>
        Public Event GetXML_BorderCrossingCompleted As GetXML_BorderCrossingCompletedEventHandler

        ''' <summary>
        ''' Reports results of the single-date GetXML_PotniData.
        ''' </summary>
        Public Event GetXML_PotniDataCompleted As GetXML_PotniDataCompletedEventHandler

        ''' <summary>
        ''' Reports results of GetXML_PotniDataRange. It is not raised for the single-date form.
        ''' </summary>
        Public Event GetXML_PotniDataRangeCompleted As GetXML_PotniDataRangeCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_UnitsLocationData results.
        ''' </summary>
        Public Event GetXML_UnitsLocationDataCompleted As GetXML_UnitsLocationDataCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_UnitsGPSLocationData results.
        ''' </summary>
        Public Event GetXML_UnitsGPSLocationDataCompleted As GetXML_UnitsGPSLocationDataCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_UnitsLocationImage results.
        ''' </summary>
        Public Event GetXML_UnitsLocationImageCompleted As GetXML_UnitsLocationImageCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_TrailerHistory results.
        ''' </summary>
        Public Event GetXML_TrailerHistoryCompleted As GetXML_TrailerHistoryCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_YesterdaysMessages results.
        ''' </summary>
        Public Event GetXML_YesterdaysMessagesCompleted As GetXML_YesterdaysMessagesCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_MessageByRef results.
        ''' </summary>
        Public Event GetXML_MessageByRefCompleted As GetXML_MessageByRefCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_CANTemp results.
        ''' </summary>
        Public Event GetXML_CANTempCompleted As GetXML_CANTempCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_WorkRecords results.
        ''' </summary>
        Public Event GetXML_WorkRecordsCompleted As GetXML_WorkRecordsCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_ChatClients results.
        ''' </summary>
        Public Event GetXML_ChatClientsCompleted As GetXML_ChatClientsCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_FMSData results.
        ''' </summary>
        Public Event GetXML_FMSDataCompleted As GetXML_FMSDataCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous SetXML_VehicleGoal results.
        ''' </summary>
        Public Event SetXML_VehicleGoalCompleted As SetXML_VehicleGoalCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous SetXML_VehicleMemo results.
        ''' </summary>
        Public Event SetXML_VehicleMemoCompleted As SetXML_VehicleMemoCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_IOPLog results.
        ''' </summary>
        Public Event GetXML_IOPLogCompleted As GetXML_IOPLogCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_CustomerDrivers results.
        ''' </summary>
        Public Event GetXML_CustomerDriversCompleted As GetXML_CustomerDriversCompletedEventHandler

        ''' <summary>
        ''' Reports asynchronous GetXML_DriverLogin results.
        ''' </summary>
        Public Event GetXML_DriverLoginCompleted As GetXML_DriverLoginCompletedEventHandler

        ''' <summary>
        ''' Document/literal, wrapped. Each VB parameter name becomes the name of an XML element
        ''' inside the request wrapper. Renaming a parameter therefore changes what the service
        ''' receives, while every caller still compiles. dtmFrom and dtmTo are sent as the caller
        ''' formatted them; this class does no date parsing or culture conversion.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_Data", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_Data(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szDataID As String, ByVal dtmFrom As String, ByVal dtmTo As String, ByVal szAdditionalData As String) As System.Xml.XmlNode
            ' Blocks the calling thread until the reply arrives or the request times out. If this
            ' is called from the Windows Forms UI thread, the window stops responding for that
            ' time. A SOAP fault comes back as SoapException and a transport failure as
            ' WebException. Invoke finds the method by this name string, so the string must equal
            ' the function's name. The array must list the arguments in the same order as the
            ' signature.
            Dim results() As Object = Me.Invoke("GetXML_Data", New Object() {szCustomerID, szMachineID, szVehicleID, szDataID, dtmFrom, dtmTo, szAdditionalData})
            ' Element 0 holds the return value, and the reply is handed over as an XML node
            ' without being read here. CType passes Nothing through, so a missing return value
            ' reaches the caller as Nothing rather than as an exception.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Takes the same seven strings as GetXML_Data, in the same order, and returns before the
        ''' request is sent or answered.
        ''' </summary>
        Public Overloads Sub GetXML_DataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szDataID As String, ByVal dtmFrom As String, ByVal dtmTo As String, ByVal szAdditionalData As String)
            ' Sends Nothing as userState. The base class requires userState to be unique among the
            ' calls still pending on this instance. A second call made through any overload
            ' without a state, before the first has finished, therefore throws ArgumentException.
            ' Pass a distinct state object for each call when calls can overlap.
            Me.GetXML_DataAsync(szCustomerID, szMachineID, szVehicleID, szDataID, dtmFrom, dtmTo, szAdditionalData, Nothing)
        End Sub

        ''' <summary>
        ''' This overload holds the asynchronous path that the stateless overload also reaches. Any
        ''' change to how arguments are handled therefore belongs here only.
        ''' </summary>
        Public Overloads Sub GetXML_DataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szDataID As String, ByVal dtmFrom As String, ByVal dtmTo As String, ByVal szAdditionalData As String, ByVal userState As Object)
            ' The callback delegate is created on the first asynchronous call and reused by every
            ' later one on this instance.
            If (Me.GetXML_DataOperationCompleted Is Nothing) Then
                ' AddressOf Me binds the delegate to this instance. A completion therefore always
                ' comes back to the proxy that started the call, even when the program holds
                ' several proxies.
                Me.GetXML_DataOperationCompleted = AddressOf Me.OnGetXML_DataOperationCompleted
            End If
            ' Returns at once. The result arrives later through OnGetXML_DataOperationCompleted
            ' and the GetXML_DataCompleted event. The argument order must match GetXML_Data
            ' exactly.
            Me.InvokeAsync("GetXML_Data", New Object() {szCustomerID, szMachineID, szVehicleID, szDataID, dtmFrom, dtmTo, szAdditionalData}, Me.GetXML_DataOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The base class calls this once per finished call, whether it succeeded, failed or was
        ''' cancelled. It runs through the synchronization context captured when the call started. A
        ''' call started on a Windows Forms UI thread therefore raises the event on that thread.
        ''' </summary>
        Private Sub OnGetXML_DataOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, nothing is raised, and the result, including any error,
            ' is lost. A handler attached after the call finishes never sees that result.
            If (Not (Me.GetXML_DataCompletedEvent) Is Nothing) Then
                ' The base class passes InvokeCompletedEventArgs to this callback, so the cast
                ' holds. Any other argument type would throw InvalidCastException inside the
                ' completion callback, not in the code that started the call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged. Handlers should
                ' look at Error and Cancelled before reading the result.
                RaiseEvent GetXML_DataCompleted(Me, New GetXML_DataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes only the customer and machine IDs and no vehicle. If it is polled from a timer
        ''' through the overload without a state, a tick that arrives while the previous ping is
        ''' still pending throws, as described at GetXML_DataAsync.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_Ping", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_Ping(ByVal szCustomerID As String, ByVal szMachineID As String) As System.Xml.XmlNode
            ' Only two values go into the request wrapper, so the service receives no vehicle
            ' element for this operation. The request goes to whatever Url holds at the moment of
            ' the call.
            Dim results() As Object = Me.Invoke("GetXML_Ping", New Object() {szCustomerID, szMachineID})
            ' No parameter is ByRef, so the array from Invoke has no output entries and index 0 is
            ' its only element.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as the state. While this ping is pending, CancelAsync with Nothing
        ''' is the way to address it.
        ''' </summary>
        Public Overloads Sub GetXML_PingAsync(ByVal szCustomerID As String, ByVal szMachineID As String)
            Me.GetXML_PingAsync(szCustomerID, szMachineID, Nothing)
        End Sub

        ''' <summary>
        ''' Give each overlapping ping its own userState, both so a new call does not collide with
        ''' one still pending and so CancelAsync can target a single call.
        ''' </summary>
        Public Overloads Sub GetXML_PingAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal userState As Object)
            If (Me.GetXML_PingOperationCompleted Is Nothing) Then
                ' Creating the delegate once per instance avoids a new allocation on every
                ' asynchronous ping. If two threads get here together, each may create one, and
                ' either serves, because both point to the same method.
                Me.GetXML_PingOperationCompleted = AddressOf Me.OnGetXML_PingOperationCompleted
            End If
            ' The base class tracks pending calls by userState across every operation on this
            ' instance. A pending stateless GetXML_Fuel call, for example, makes a stateless ping
            ' throw as well.
            Me.InvokeAsync("GetXML_Ping", New Object() {szCustomerID, szMachineID}, Me.GetXML_PingOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_PingOperationCompleted(ByVal arg As Object)
            ' GetXML_PingCompletedEvent is the hidden field Visual Basic declares for the
            ' GetXML_PingCompleted event, and it is Nothing while no handler is attached.
            ' RaiseEvent already tolerates that case, so the test mainly saves the cast and the
            ' args allocation.
            If (Not (Me.GetXML_PingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_PingCompleted(Me, New GetXML_PingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' There are seven arguments, in this order: customer, machine, vehicle, route name, route,
        ''' action, chat user. szRoute and szAction go out exactly as given. Any structure the
        ''' service expects inside them must be built by the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_Route", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_Route(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szRouteName As String, ByVal szRoute As String, ByVal szAction As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' The seven values become seven elements named after the parameters, with szChatUser
            ' last. szRoute is serialised as one string element, so any markup inside it is
            ' escaped as text rather than nested as XML.
            Dim results() As Object = Me.Invoke("PostXML_Route", New Object() {szCustomerID, szMachineID, szVehicleID, szRouteName, szRoute, szAction, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' All seven parameters are strings, so a caller who swaps szRouteName and szRoute still
        ''' compiles. The service then receives the route text under the name element.
        ''' </summary>
        Public Overloads Sub PostXML_RouteAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szRouteName As String, ByVal szRoute As String, ByVal szAction As String, ByVal szChatUser As String)
            Me.PostXML_RouteAsync(szCustomerID, szMachineID, szVehicleID, szRouteName, szRoute, szAction, szChatUser, Nothing)
        End Sub

        Public Overloads Sub PostXML_RouteAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szRouteName As String, ByVal szRoute As String, ByVal szAction As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.PostXML_RouteOperationCompleted Is Nothing) Then
                Me.PostXML_RouteOperationCompleted = AddressOf Me.OnPostXML_RouteOperationCompleted
            End If
            ' The argument order must match PostXML_Route. Two adjacent strings swapped here still
            ' compile and serialise, but the service receives them under the wrong element names.
            Me.InvokeAsync("PostXML_Route", New Object() {szCustomerID, szMachineID, szVehicleID, szRouteName, szRoute, szAction, szChatUser}, Me.PostXML_RouteOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handles one finished PostXML_Route call. For a call started on a thread with no
        ''' synchronization context, it typically runs on a thread-pool thread instead of the
        ''' caller's thread.
        ''' </summary>
        Private Sub OnPostXML_RouteOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_RouteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A new args object is built for each completion, so a handler may keep it after
                ' returning without it being overwritten by a later call.
                RaiseEvent PostXML_RouteCompleted(Me, New PostXML_RouteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same shape as PostXML_Route, with the POI name and POI text in place of the route name
        ''' and route. szPOI is sent as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_PointOfInterest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_PointOfInterest(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szPOIName As String, ByVal szPOI As String, ByVal szAction As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Sends seven elements in the same order as PostXML_Route, with szPOIName and szPOI in
            ' the fourth and fifth places. A reply with no return value comes back as Nothing.
            Dim results() As Object = Me.Invoke("PostXML_PointOfInterest", New Object() {szCustomerID, szMachineID, szVehicleID, szPOIName, szPOI, szAction, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. Only one call without a state may be pending on this instance at a time,
        ''' whichever operation it belongs to.
        ''' </summary>
        Public Overloads Sub PostXML_PointOfInterestAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szPOIName As String, ByVal szPOI As String, ByVal szAction As String, ByVal szChatUser As String)
            Me.PostXML_PointOfInterestAsync(szCustomerID, szMachineID, szVehicleID, szPOIName, szPOI, szAction, szChatUser, Nothing)
        End Sub

        Public Overloads Sub PostXML_PointOfInterestAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szPOIName As String, ByVal szPOI As String, ByVal szAction As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.PostXML_PointOfInterestOperationCompleted Is Nothing) Then
                Me.PostXML_PointOfInterestOperationCompleted = AddressOf Me.OnPostXML_PointOfInterestOperationCompleted
            End If
            ' Errors that would throw from PostXML_PointOfInterest do not throw here. They come
            ' back later through the Error carried by the completion event.
            Me.InvokeAsync("PostXML_PointOfInterest", New Object() {szCustomerID, szMachineID, szVehicleID, szPOIName, szPOI, szAction, szChatUser}, Me.PostXML_PointOfInterestOperationCompleted, userState)
        End Sub

        Private Sub OnPostXML_PointOfInterestOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_PointOfInterestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event with the four values the base class reported for this call.
                RaiseEvent PostXML_PointOfInterestCompleted(Me, New PostXML_PointOfInterestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' There are five arguments. The message text is sent unchanged; this class does no length
        ''' checks or escaping beyond what XML serialisation does.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_Message", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_Message(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMessage As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Five elements are sent. A message containing characters such as < or & is escaped by
            ' the XML serializer, and the service receives the original text.
            Dim results() As Object = Me.Invoke("PostXML_Message", New Object() {szCustomerID, szMachineID, szVehicleID, szMessage, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the asynchronous message post. Overlapping posts need the userState
        ''' overload.
        ''' </summary>
        Public Overloads Sub PostXML_MessageAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMessage As String, ByVal szChatUser As String)
            Me.PostXML_MessageAsync(szCustomerID, szMachineID, szVehicleID, szMessage, szChatUser, Nothing)
        End Sub

        Public Overloads Sub PostXML_MessageAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMessage As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.PostXML_MessageOperationCompleted Is Nothing) Then
                Me.PostXML_MessageOperationCompleted = AddressOf Me.OnPostXML_MessageOperationCompleted
            End If
            ' The order matches PostXML_Message: three IDs, then szMessage, then szChatUser.
            Me.InvokeAsync("PostXML_Message", New Object() {szCustomerID, szMachineID, szVehicleID, szMessage, szChatUser}, Me.PostXML_MessageOperationCompleted, userState)
        End Sub

        Private Sub OnPostXML_MessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_MessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only from this handler, so a blocking PostXML_Message call never reaches
                ' PostXML_MessageCompleted.
                RaiseEvent PostXML_MessageCompleted(Me, New PostXML_MessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' iMessageRefNo is declared as a String despite its prefix, so it goes out as text. A
        ''' number must be converted by the caller before the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_RefMessage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_RefMessage(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMessage As String, ByVal iMessageRefNo As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Six elements are sent, with iMessageRefNo fifth, between szMessage and szChatUser.
            ' Passing the message text and the reference in swapped positions still serialises
            ' without error.
            Dim results() As Object = Me.Invoke("PostXML_RefMessage", New Object() {szCustomerID, szMachineID, szVehicleID, szMessage, iMessageRefNo, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. The same iMessageRefNo text can later be passed to GetXML_MessageByRef.
        ''' </summary>
        Public Overloads Sub PostXML_RefMessageAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMessage As String, ByVal iMessageRefNo As String, ByVal szChatUser As String)
            Me.PostXML_RefMessageAsync(szCustomerID, szMachineID, szVehicleID, szMessage, iMessageRefNo, szChatUser, Nothing)
        End Sub

        Public Overloads Sub PostXML_RefMessageAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMessage As String, ByVal iMessageRefNo As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.PostXML_RefMessageOperationCompleted Is Nothing) Then
                Me.PostXML_RefMessageOperationCompleted = AddressOf Me.OnPostXML_RefMessageOperationCompleted
            End If
            ' Same six values in the same order as PostXML_RefMessage. Only userState is added.
            Me.InvokeAsync("PostXML_RefMessage", New Object() {szCustomerID, szMachineID, szVehicleID, szMessage, iMessageRefNo, szChatUser}, Me.PostXML_RefMessageOperationCompleted, userState)
        End Sub

        Private Sub OnPostXML_RefMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_RefMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the event args from the base completion values and raises
                ' PostXML_RefMessageCompleted.
                RaiseEvent PostXML_RefMessageCompleted(Me, New PostXML_RefMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' There are fourteen arguments. The eight szEnableStatus values are sent as separate
        ''' elements numbered 0 to 7, and their position in the array decides which element each one
        ''' fills. For example, putting the value meant for szEnableStatus5 in the sixth status slot
        ''' sends it as szEnableStatus6.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertXML_MainOrder", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertXML_MainOrder(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szOrderTitle As String, ByVal szEnableStatus0 As String, ByVal szEnableStatus1 As String, ByVal szEnableStatus2 As String, ByVal szEnableStatus3 As String, ByVal szEnableStatus4 As String, ByVal szEnableStatus5 As String, ByVal szEnableStatus6 As String, ByVal szEnableStatus7 As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Sends fourteen elements. For example, the sixth array entry, szEnableStatus0,
            ' becomes the element szEnableStatus0, and the thirteenth, szEnableStatus7, becomes
            ' szEnableStatus7. A blank status is sent as an empty element, not skipped.
            Dim results() As Object = Me.Invoke("InsertXML_MainOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szOrderTitle, szEnableStatus0, szEnableStatus1, szEnableStatus2, szEnableStatus3, szEnableStatus4, szEnableStatus5, szEnableStatus6, szEnableStatus7, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Forwards all fourteen values unchanged and adds Nothing as the state.
        ''' </summary>
        Public Overloads Sub InsertXML_MainOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szOrderTitle As String, ByVal szEnableStatus0 As String, ByVal szEnableStatus1 As String, ByVal szEnableStatus2 As String, ByVal szEnableStatus3 As String, ByVal szEnableStatus4 As String, ByVal szEnableStatus5 As String, ByVal szEnableStatus6 As String, ByVal szEnableStatus7 As String, ByVal szChatUser As String)
            Me.InsertXML_MainOrderAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szOrderTitle, szEnableStatus0, szEnableStatus1, szEnableStatus2, szEnableStatus3, szEnableStatus4, szEnableStatus5, szEnableStatus6, szEnableStatus7, szChatUser, Nothing)
        End Sub

        Public Overloads Sub InsertXML_MainOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szOrderTitle As String, ByVal szEnableStatus0 As String, ByVal szEnableStatus1 As String, ByVal szEnableStatus2 As String, ByVal szEnableStatus3 As String, ByVal szEnableStatus4 As String, ByVal szEnableStatus5 As String, ByVal szEnableStatus6 As String, ByVal szEnableStatus7 As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.InsertXML_MainOrderOperationCompleted Is Nothing) Then
                ' The delegate is cached on the first asynchronous main-order insert and reused
                ' afterwards.
                Me.InsertXML_MainOrderOperationCompleted = AddressOf Me.OnInsertXML_MainOrderOperationCompleted
            End If
            ' This must list the same fourteen values in the same order as InsertXML_MainOrder,
            ' with szChatUser last.
            Me.InvokeAsync("InsertXML_MainOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szOrderTitle, szEnableStatus0, szEnableStatus1, szEnableStatus2, szEnableStatus3, szEnableStatus4, szEnableStatus5, szEnableStatus6, szEnableStatus7, szChatUser}, Me.InsertXML_MainOrderOperationCompleted, userState)
        End Sub

        Private Sub OnInsertXML_MainOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertXML_MainOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised with the reply of the insert, or with its failure in the Error value. No
                ' retry happens here.
                RaiseEvent InsertXML_MainOrderCompleted(Me, New InsertXML_MainOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' There are thirteen arguments. szLatitude and szLongitude are strings, and this class
        ''' does no number formatting. A coordinate turned into text with a culture that uses a
        ''' decimal comma goes out as, for example, 46,05 instead of 46.05.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertXML_SubOrder", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertXML_SubOrder(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderID As String, ByVal szSuborderStatus As String, ByVal szTitle As String, ByVal szAddress As String, ByVal szLatitude As String, ByVal szLongitude As String, ByVal szInstructions As String, ByVal szOrderDetails As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Thirteen elements are sent, with szLatitude ninth and szLongitude tenth. Swapping
            ' the two at the call site still compiles, because both are strings, and sends
            ' latitude text as longitude.
            Dim results() As Object = Me.Invoke("InsertXML_SubOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderID, szSuborderStatus, szTitle, szAddress, szLatitude, szLongitude, szInstructions, szOrderDetails, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the sub-order insert.
        ''' </summary>
        Public Overloads Sub InsertXML_SubOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderID As String, ByVal szSuborderStatus As String, ByVal szTitle As String, ByVal szAddress As String, ByVal szLatitude As String, ByVal szLongitude As String, ByVal szInstructions As String, ByVal szOrderDetails As String, ByVal szChatUser As String)
            Me.InsertXML_SubOrderAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderID, szSuborderStatus, szTitle, szAddress, szLatitude, szLongitude, szInstructions, szOrderDetails, szChatUser, Nothing)
        End Sub

        Public Overloads Sub InsertXML_SubOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderID As String, ByVal szSuborderStatus As String, ByVal szTitle As String, ByVal szAddress As String, ByVal szLatitude As String, ByVal szLongitude As String, ByVal szInstructions As String, ByVal szOrderDetails As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.InsertXML_SubOrderOperationCompleted Is Nothing) Then
                Me.InsertXML_SubOrderOperationCompleted = AddressOf Me.OnInsertXML_SubOrderOperationCompleted
            End If
            ' Same thirteen values as InsertXML_SubOrder, in the same order.
            Me.InvokeAsync("InsertXML_SubOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderID, szSuborderStatus, szTitle, szAddress, szLatitude, szLongitude, szInstructions, szOrderDetails, szChatUser}, Me.InsertXML_SubOrderOperationCompleted, userState)
        End Sub

        Private Sub OnInsertXML_SubOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertXML_SubOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises InsertXML_SubOrderCompleted for a finished asynchronous sub-order insert.
                RaiseEvent InsertXML_SubOrderCompleted(Me, New InsertXML_SubOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same as InsertXML_SubOrder, except that one szRoute string replaces the latitude and
        ''' longitude pair. That makes twelve arguments, with szRoute ninth.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertXML_RouteSubOrder", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertXML_RouteSubOrder(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderID As String, ByVal szSuborderStatus As String, ByVal szTitle As String, ByVal szAddress As String, ByVal szRoute As String, ByVal szInstructions As String, ByVal szOrderDetails As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Twelve elements are sent. A caller moving from InsertXML_SubOrder must drop the
            ' latitude and longitude and put the route string in their place, or every later
            ' argument shifts by one.
            Dim results() As Object = Me.Invoke("InsertXML_RouteSubOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderID, szSuborderStatus, szTitle, szAddress, szRoute, szInstructions, szOrderDetails, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. Its twelve parameters mirror InsertXML_RouteSubOrder.
        ''' </summary>
        Public Overloads Sub InsertXML_RouteSubOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderID As String, ByVal szSuborderStatus As String, ByVal szTitle As String, ByVal szAddress As String, ByVal szRoute As String, ByVal szInstructions As String, ByVal szOrderDetails As String, ByVal szChatUser As String)
            Me.InsertXML_RouteSubOrderAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderID, szSuborderStatus, szTitle, szAddress, szRoute, szInstructions, szOrderDetails, szChatUser, Nothing)
        End Sub

        Public Overloads Sub InsertXML_RouteSubOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderID As String, ByVal szSuborderStatus As String, ByVal szTitle As String, ByVal szAddress As String, ByVal szRoute As String, ByVal szInstructions As String, ByVal szOrderDetails As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.InsertXML_RouteSubOrderOperationCompleted Is Nothing) Then
                Me.InsertXML_RouteSubOrderOperationCompleted = AddressOf Me.OnInsertXML_RouteSubOrderOperationCompleted
            End If
            ' The array keeps szRoute ninth, matching the synchronous signature.
            Me.InvokeAsync("InsertXML_RouteSubOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderID, szSuborderStatus, szTitle, szAddress, szRoute, szInstructions, szOrderDetails, szChatUser}, Me.InsertXML_RouteSubOrderOperationCompleted, userState)
        End Sub

        Private Sub OnInsertXML_RouteSubOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertXML_RouteSubOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertXML_RouteSubOrderCompleted(Me, New InsertXML_RouteSubOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' PostXML_EntireOrder, PostXML_MainOrder and DeleteXML_Order all take the same five
        ''' parameters. Only the action and method name differ, so a call sent to the wrong one of
        ''' them still serialises without any error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_EntireOrder", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_EntireOrder(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Five elements are sent: three IDs, szOrderID, then szChatUser. The action string and
            ' wrapper name are the only parts of the request that differ from PostXML_MainOrder.
            Dim results() As Object = Me.Invoke("PostXML_EntireOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. A pending PostXML_MainOrder call without a state also blocks this one,
        ''' because the base class shares the pending-call keys across operations.
        ''' </summary>
        Public Overloads Sub PostXML_EntireOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String)
            Me.PostXML_EntireOrderAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser, Nothing)
        End Sub

        Public Overloads Sub PostXML_EntireOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.PostXML_EntireOrderOperationCompleted Is Nothing) Then
                Me.PostXML_EntireOrderOperationCompleted = AddressOf Me.OnPostXML_EntireOrderOperationCompleted
            End If
            ' The operation name string here chooses the action and the wrapper element. Copying
            ' this line for a sibling operation without changing the string would send an
            ' entire-order request.
            Me.InvokeAsync("PostXML_EntireOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser}, Me.PostXML_EntireOrderOperationCompleted, userState)
        End Sub

        Private Sub OnPostXML_EntireOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_EntireOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises PostXML_EntireOrderCompleted for the finished call.
                RaiseEvent PostXML_EntireOrderCompleted(Me, New PostXML_EntireOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same parameters as PostXML_EntireOrder; only the action name decides which operation the
        ''' service runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_MainOrder", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_MainOrder(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Same five elements as PostXML_EntireOrder. The different action and wrapper name
            ' make the service run a different operation.
            Dim results() As Object = Me.Invoke("PostXML_MainOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the main-order post.
        ''' </summary>
        Public Overloads Sub PostXML_MainOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String)
            Me.PostXML_MainOrderAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser, Nothing)
        End Sub

        Public Overloads Sub PostXML_MainOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.PostXML_MainOrderOperationCompleted Is Nothing) Then
                Me.PostXML_MainOrderOperationCompleted = AddressOf Me.OnPostXML_MainOrderOperationCompleted
            End If
            ' The name string must stay as it is. It is what separates this request from an
            ' entire-order post or a delete on the wire.
            Me.InvokeAsync("PostXML_MainOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser}, Me.PostXML_MainOrderOperationCompleted, userState)
        End Sub

        Private Sub OnPostXML_MainOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_MainOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PostXML_MainOrderCompleted(Me, New PostXML_MainOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The parameter here is spelled szSubOrderID, while InsertXML_SubOrder spells it
        ''' szSuborderID. Because parameter names become element names, each spelling must stay as
        ''' it is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_SubOrder", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_SubOrder(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSubOrderID As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Six elements are sent, with szSubOrderID fifth. The element takes the capital O
            ' spelling of this parameter.
            Dim results() As Object = Me.Invoke("PostXML_SubOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSubOrderID, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. It keeps the szSubOrderID spelling used by PostXML_SubOrder.
        ''' </summary>
        Public Overloads Sub PostXML_SubOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSubOrderID As String, ByVal szChatUser As String)
            Me.PostXML_SubOrderAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szSubOrderID, szChatUser, Nothing)
        End Sub

        Public Overloads Sub PostXML_SubOrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSubOrderID As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.PostXML_SubOrderOperationCompleted Is Nothing) Then
                Me.PostXML_SubOrderOperationCompleted = AddressOf Me.OnPostXML_SubOrderOperationCompleted
            End If
            ' Same six values as PostXML_SubOrder, with szChatUser last.
            Me.InvokeAsync("PostXML_SubOrder", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSubOrderID, szChatUser}, Me.PostXML_SubOrderOperationCompleted, userState)
        End Sub

        Private Sub OnPostXML_SubOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_SubOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PostXML_SubOrderCompleted(Me, New PostXML_SubOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same five parameters as the order post calls. The service tells them apart only by the
        ''' action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteXML_Order", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteXML_Order(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String) As System.Xml.XmlNode
            ' Sends the same five elements as the order post calls, under the DeleteXML_Order
            ' action. Calling this by mistake instead of a post produces no client-side error.
            Dim results() As Object = Me.Invoke("DeleteXML_Order", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the delete. Cancelling it with CancelAsync(Nothing) only stops the
        ''' client from waiting; this class cannot tell whether the service already acted on it.
        ''' </summary>
        Public Overloads Sub DeleteXML_OrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String)
            Me.DeleteXML_OrderAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser, Nothing)
        End Sub

        Public Overloads Sub DeleteXML_OrderAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szChatUser As String, ByVal userState As Object)
            If (Me.DeleteXML_OrderOperationCompleted Is Nothing) Then
                Me.DeleteXML_OrderOperationCompleted = AddressOf Me.OnDeleteXML_OrderOperationCompleted
            End If
            ' Keep the DeleteXML_Order name string exact. Any other operation name here would send
            ' a different request shape or action.
            Me.InvokeAsync("DeleteXML_Order", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szChatUser}, Me.DeleteXML_OrderOperationCompleted, userState)
        End Sub

        Private Sub OnDeleteXML_OrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteXML_OrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises DeleteXML_OrderCompleted with the reply, or with the error or
                ' cancellation.
                RaiseEvent DeleteXML_OrderCompleted(Me, New DeleteXML_OrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' szSuborderDetail is passed as text. What values the service accepts for it is not
        ''' decided in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_OrderStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_OrderStatus(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderDetail As String) As System.Xml.XmlNode
            ' Five elements are sent, with szSuborderDetail last. An empty string and Nothing may
            ' reach the service differently, since Nothing can be left out of the request.
            Dim results() As Object = Me.Invoke("GetXML_OrderStatus", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderDetail})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the status query.
        ''' </summary>
        Public Overloads Sub GetXML_OrderStatusAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderDetail As String)
            Me.GetXML_OrderStatusAsync(szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderDetail, Nothing)
        End Sub

        Public Overloads Sub GetXML_OrderStatusAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szSuborderDetail As String, ByVal userState As Object)
            If (Me.GetXML_OrderStatusOperationCompleted Is Nothing) Then
                Me.GetXML_OrderStatusOperationCompleted = AddressOf Me.OnGetXML_OrderStatusOperationCompleted
            End If
            ' Same five values as GetXML_OrderStatus, in the same order.
            Me.InvokeAsync("GetXML_OrderStatus", New Object() {szCustomerID, szMachineID, szVehicleID, szOrderID, szSuborderDetail}, Me.GetXML_OrderStatusOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_OrderStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_OrderStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_OrderStatusCompleted(Me, New GetXML_OrderStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' szResponse comes first here, whereas most other operations start with the customer ID.
        ''' If it is moved behind szCustomerID, the response text would be sent as the customer ID.
        ''' szVoznikID and szPrikolicaID come last.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PostXML_Response", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PostXML_Response(ByVal szResponse As String, ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szVoznikID As String, ByVal szPrikolicaID As String) As System.Xml.XmlNode
            ' Seven elements are sent, starting with szResponse and ending with szVoznikID and
            ' szPrikolicaID. For example, a call written in the usual customer-first order would
            ' send the customer ID as szResponse.
            Dim results() As Object = Me.Invoke("PostXML_Response", New Object() {szResponse, szCustomerID, szMachineID, szVehicleID, szOrderID, szVoznikID, szPrikolicaID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. Its first argument is szResponse, unlike most overloads in this class.
        ''' </summary>
        Public Overloads Sub PostXML_ResponseAsync(ByVal szResponse As String, ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szVoznikID As String, ByVal szPrikolicaID As String)
            Me.PostXML_ResponseAsync(szResponse, szCustomerID, szMachineID, szVehicleID, szOrderID, szVoznikID, szPrikolicaID, Nothing)
        End Sub

        Public Overloads Sub PostXML_ResponseAsync(ByVal szResponse As String, ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szOrderID As String, ByVal szVoznikID As String, ByVal szPrikolicaID As String, ByVal userState As Object)
            If (Me.PostXML_ResponseOperationCompleted Is Nothing) Then
                Me.PostXML_ResponseOperationCompleted = AddressOf Me.OnPostXML_ResponseOperationCompleted
            End If
            ' Same order as PostXML_Response, starting with szResponse.
            Me.InvokeAsync("PostXML_Response", New Object() {szResponse, szCustomerID, szMachineID, szVehicleID, szOrderID, szVoznikID, szPrikolicaID}, Me.PostXML_ResponseOperationCompleted, userState)
        End Sub

        Private Sub OnPostXML_ResponseOperationCompleted(ByVal arg As Object)
            If (Not (Me.PostXML_ResponseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises PostXML_ResponseCompleted for the finished call.
                RaiseEvent PostXML_ResponseCompleted(Me, New PostXML_ResponseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Also starts with szResponse, followed by the three IDs and a single date string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_Response", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_Response(ByVal szResponse As String, ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szDate As String) As System.Xml.XmlNode
            ' Five elements are sent: szResponse, the three IDs and szDate. The date goes out as
            ' the caller formatted it.
            Dim results() As Object = Me.Invoke("GetXML_Response", New Object() {szResponse, szCustomerID, szMachineID, szVehicleID, szDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. The argument order starts with szResponse, as in GetXML_Response.
        ''' </summary>
        Public Overloads Sub GetXML_ResponseAsync(ByVal szResponse As String, ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szDate As String)
            Me.GetXML_ResponseAsync(szResponse, szCustomerID, szMachineID, szVehicleID, szDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_ResponseAsync(ByVal szResponse As String, ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szDate As String, ByVal userState As Object)
            If (Me.GetXML_ResponseOperationCompleted Is Nothing) Then
                Me.GetXML_ResponseOperationCompleted = AddressOf Me.OnGetXML_ResponseOperationCompleted
            End If
            ' Same five values as GetXML_Response. The base class serialises them on the same path
            ' as the blocking call.
            Me.InvokeAsync("GetXML_Response", New Object() {szResponse, szCustomerID, szMachineID, szVehicleID, szDate}, Me.GetXML_ResponseOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_ResponseOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_ResponseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_ResponseCompleted(Me, New GetXML_ResponseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The operation name is spelled Expences, in the action, the Invoke string and the method
        ''' name alike. Correcting the spelling in only some of those places breaks either the
        ''' method lookup or the match with the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_Expences", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_Expences(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String) As System.Xml.XmlNode
            ' Four elements are sent: the three IDs and dtmDate. A date built with the current
            ' culture goes out in that culture's format.
            Dim results() As Object = Me.Invoke("GetXML_Expences", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the expense query.
        ''' </summary>
        Public Overloads Sub GetXML_ExpencesAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String)
            Me.GetXML_ExpencesAsync(szCustomerID, szMachineID, szVehicleID, dtmDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_ExpencesAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String, ByVal userState As Object)
            If (Me.GetXML_ExpencesOperationCompleted Is Nothing) Then
                Me.GetXML_ExpencesOperationCompleted = AddressOf Me.OnGetXML_ExpencesOperationCompleted
            End If
            ' The string passed to InvokeAsync must keep the same spelling as the synchronous
            ' method.
            Me.InvokeAsync("GetXML_Expences", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate}, Me.GetXML_ExpencesOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_ExpencesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_ExpencesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetXML_ExpencesCompleted with the values reported for this call.
                RaiseEvent GetXML_ExpencesCompleted(Me, New GetXML_ExpencesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same four-argument shape as GetXML_Expences: three IDs and one date string sent
        ''' unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_Fuel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_Fuel(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String) As System.Xml.XmlNode
            ' Sends the same four elements as GetXML_Expences under the GetXML_Fuel action.
            Dim results() As Object = Me.Invoke("GetXML_Fuel", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the fuel query.
        ''' </summary>
        Public Overloads Sub GetXML_FuelAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String)
            Me.GetXML_FuelAsync(szCustomerID, szMachineID, szVehicleID, dtmDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_FuelAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String, ByVal userState As Object)
            If (Me.GetXML_FuelOperationCompleted Is Nothing) Then
                Me.GetXML_FuelOperationCompleted = AddressOf Me.OnGetXML_FuelOperationCompleted
            End If
            ' The four values keep the synchronous order, with dtmDate last.
            Me.InvokeAsync("GetXML_Fuel", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate}, Me.GetXML_FuelOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_FuelOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_FuelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_FuelCompleted(Me, New GetXML_FuelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same four-argument shape; dtmDate is text and is not checked here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_Status", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_Status(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String) As System.Xml.XmlNode
            ' Four elements are sent. This status query takes a date, unlike GetXML_OrderStatus,
            ' which takes an order ID.
            Dim results() As Object = Me.Invoke("GetXML_Status", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the status query.
        ''' </summary>
        Public Overloads Sub GetXML_StatusAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String)
            Me.GetXML_StatusAsync(szCustomerID, szMachineID, szVehicleID, dtmDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_StatusAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String, ByVal userState As Object)
            If (Me.GetXML_StatusOperationCompleted Is Nothing) Then
                Me.GetXML_StatusOperationCompleted = AddressOf Me.OnGetXML_StatusOperationCompleted
            End If
            ' Same four values as GetXML_Status.
            Me.InvokeAsync("GetXML_Status", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate}, Me.GetXML_StatusOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_StatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_StatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_StatusCompleted(Me, New GetXML_StatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same four-argument shape; a single date string selects the period on the service side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_BorderCrossing", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_BorderCrossing(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String) As System.Xml.XmlNode
            ' Four elements are sent under the GetXML_BorderCrossing action, with dtmDate last.
            Dim results() As Object = Me.Invoke("GetXML_BorderCrossing", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the border-crossing query.
        ''' </summary>
        Public Overloads Sub GetXML_BorderCrossingAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String)
            Me.GetXML_BorderCrossingAsync(szCustomerID, szMachineID, szVehicleID, dtmDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_BorderCrossingAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String, ByVal userState As Object)
            If (Me.GetXML_BorderCrossingOperationCompleted Is Nothing) Then
                Me.GetXML_BorderCrossingOperationCompleted = AddressOf Me.OnGetXML_BorderCrossingOperationCompleted
            End If
            ' Same order as GetXML_BorderCrossing.
            Me.InvokeAsync("GetXML_BorderCrossing", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate}, Me.GetXML_BorderCrossingOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_BorderCrossingOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_BorderCrossingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_BorderCrossingCompleted(Me, New GetXML_BorderCrossingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Single-date form; GetXML_PotniDataRange below takes a start and an end instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_PotniData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_PotniData(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String) As System.Xml.XmlNode
            ' Four elements are sent, with one date. GetXML_PotniDataRange is the form to use when
            ' a start and an end are needed.
            Dim results() As Object = Me.Invoke("GetXML_PotniData", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. It does not collide with a pending stateful GetXML_PotniDataRange call,
        ''' because their states differ.
        ''' </summary>
        Public Overloads Sub GetXML_PotniDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String)
            Me.GetXML_PotniDataAsync(szCustomerID, szMachineID, szVehicleID, dtmDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_PotniDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String, ByVal userState As Object)
            If (Me.GetXML_PotniDataOperationCompleted Is Nothing) Then
                Me.GetXML_PotniDataOperationCompleted = AddressOf Me.OnGetXML_PotniDataOperationCompleted
            End If
            ' Same four values as GetXML_PotniData.
            Me.InvokeAsync("GetXML_PotniData", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate}, Me.GetXML_PotniDataOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_PotniDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_PotniDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_PotniDataCompleted(Me, New GetXML_PotniDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The start and end strings are sent as given. Nothing here checks that the start comes
        ''' before the end, or that either one is a valid date.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_PotniDataRange", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_PotniDataRange(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmStartDate As String, ByVal dtmEndDate As String) As System.Xml.XmlNode
            ' Five elements are sent, with dtmStartDate fourth and dtmEndDate fifth. Passing the
            ' dates reversed still serialises without error.
            Dim results() As Object = Me.Invoke("GetXML_PotniDataRange", New Object() {szCustomerID, szMachineID, szVehicleID, dtmStartDate, dtmEndDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the range query.
        ''' </summary>
        Public Overloads Sub GetXML_PotniDataRangeAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmStartDate As String, ByVal dtmEndDate As String)
            Me.GetXML_PotniDataRangeAsync(szCustomerID, szMachineID, szVehicleID, dtmStartDate, dtmEndDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_PotniDataRangeAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmStartDate As String, ByVal dtmEndDate As String, ByVal userState As Object)
            If (Me.GetXML_PotniDataRangeOperationCompleted Is Nothing) Then
                Me.GetXML_PotniDataRangeOperationCompleted = AddressOf Me.OnGetXML_PotniDataRangeOperationCompleted
            End If
            ' The start and end dates keep the same positions as in the synchronous method.
            Me.InvokeAsync("GetXML_PotniDataRange", New Object() {szCustomerID, szMachineID, szVehicleID, dtmStartDate, dtmEndDate}, Me.GetXML_PotniDataRangeOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_PotniDataRangeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_PotniDataRangeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_PotniDataRangeCompleted(Me, New GetXML_PotniDataRangeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes only the three IDs and no date, so each call asks for whatever the service treats
        ''' as current.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_UnitsLocationData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_UnitsLocationData(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String) As System.Xml.XmlNode
            ' Three elements are sent and nothing else. Repeated calls with the same IDs produce
            ' identical requests.
            Dim results() As Object = Me.Invoke("GetXML_UnitsLocationData", New Object() {szCustomerID, szMachineID, szVehicleID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. A polling loop that starts a new call before the last one finishes needs
        ''' the userState overload.
        ''' </summary>
        Public Overloads Sub GetXML_UnitsLocationDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String)
            Me.GetXML_UnitsLocationDataAsync(szCustomerID, szMachineID, szVehicleID, Nothing)
        End Sub

        Public Overloads Sub GetXML_UnitsLocationDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal userState As Object)
            If (Me.GetXML_UnitsLocationDataOperationCompleted Is Nothing) Then
                Me.GetXML_UnitsLocationDataOperationCompleted = AddressOf Me.OnGetXML_UnitsLocationDataOperationCompleted
            End If
            ' Same three IDs as GetXML_UnitsLocationData.
            Me.InvokeAsync("GetXML_UnitsLocationData", New Object() {szCustomerID, szMachineID, szVehicleID}, Me.GetXML_UnitsLocationDataOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_UnitsLocationDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_UnitsLocationDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_UnitsLocationDataCompleted(Me, New GetXML_UnitsLocationDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same three IDs as GetXML_UnitsLocationData. The two differ only in the operation the
        ''' service runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_UnitsGPSLocationData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_UnitsGPSLocationData(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String) As System.Xml.XmlNode
            ' Sends the same three elements as GetXML_UnitsLocationData. Only the action and the
            ' wrapper name differ.
            Dim results() As Object = Me.Invoke("GetXML_UnitsGPSLocationData", New Object() {szCustomerID, szMachineID, szVehicleID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the GPS location query.
        ''' </summary>
        Public Overloads Sub GetXML_UnitsGPSLocationDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String)
            Me.GetXML_UnitsGPSLocationDataAsync(szCustomerID, szMachineID, szVehicleID, Nothing)
        End Sub

        Public Overloads Sub GetXML_UnitsGPSLocationDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal userState As Object)
            If (Me.GetXML_UnitsGPSLocationDataOperationCompleted Is Nothing) Then
                Me.GetXML_UnitsGPSLocationDataOperationCompleted = AddressOf Me.OnGetXML_UnitsGPSLocationDataOperationCompleted
            End If
            ' Same three IDs, sent under the GetXML_UnitsGPSLocationData name.
            Me.InvokeAsync("GetXML_UnitsGPSLocationData", New Object() {szCustomerID, szMachineID, szVehicleID}, Me.GetXML_UnitsGPSLocationDataOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_UnitsGPSLocationDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_UnitsGPSLocationDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_UnitsGPSLocationDataCompleted(Me, New GetXML_UnitsGPSLocationDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' iImageZoom is declared as a String despite its prefix and is sent as text. The reply is
        ''' an XML node; turning any image content in it into a picture is up to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_UnitsLocationImage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_UnitsLocationImage(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal iImageZoom As String) As System.Xml.XmlNode
            ' Four elements are sent, with iImageZoom last. The serializer sends the zoom text as
            ' given; this class does not check or convert it.
            Dim results() As Object = Me.Invoke("GetXML_UnitsLocationImage", New Object() {szCustomerID, szMachineID, szVehicleID, iImageZoom})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the image query. A larger reply stays pending longer, which widens the
        ''' window in which a second stateless call would collide.
        ''' </summary>
        Public Overloads Sub GetXML_UnitsLocationImageAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal iImageZoom As String)
            Me.GetXML_UnitsLocationImageAsync(szCustomerID, szMachineID, szVehicleID, iImageZoom, Nothing)
        End Sub

        Public Overloads Sub GetXML_UnitsLocationImageAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal iImageZoom As String, ByVal userState As Object)
            If (Me.GetXML_UnitsLocationImageOperationCompleted Is Nothing) Then
                Me.GetXML_UnitsLocationImageOperationCompleted = AddressOf Me.OnGetXML_UnitsLocationImageOperationCompleted
            End If
            ' Same four values as GetXML_UnitsLocationImage.
            Me.InvokeAsync("GetXML_UnitsLocationImage", New Object() {szCustomerID, szMachineID, szVehicleID, iImageZoom}, Me.GetXML_UnitsLocationImageOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_UnitsLocationImageOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_UnitsLocationImageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetXML_UnitsLocationImageCompleted. The reply node is handed over as
                ' received, without being decoded.
                RaiseEvent GetXML_UnitsLocationImageCompleted(Me, New GetXML_UnitsLocationImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same four-argument shape with one date string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_TrailerHistory", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_TrailerHistory(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String) As System.Xml.XmlNode
            ' Four elements are sent: the three IDs and dtmDate.
            Dim results() As Object = Me.Invoke("GetXML_TrailerHistory", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the trailer history query.
        ''' </summary>
        Public Overloads Sub GetXML_TrailerHistoryAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String)
            Me.GetXML_TrailerHistoryAsync(szCustomerID, szMachineID, szVehicleID, dtmDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_TrailerHistoryAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmDate As String, ByVal userState As Object)
            If (Me.GetXML_TrailerHistoryOperationCompleted Is Nothing) Then
                Me.GetXML_TrailerHistoryOperationCompleted = AddressOf Me.OnGetXML_TrailerHistoryOperationCompleted
            End If
            ' Same four values as GetXML_TrailerHistory.
            Me.InvokeAsync("GetXML_TrailerHistory", New Object() {szCustomerID, szMachineID, szVehicleID, dtmDate}, Me.GetXML_TrailerHistoryOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_TrailerHistoryOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_TrailerHistoryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_TrailerHistoryCompleted(Me, New GetXML_TrailerHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' No date is sent, so which day counts as yesterday is decided by the service, not by the
        ''' client's clock or time zone.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_YesterdaysMessages", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_YesterdaysMessages(ByVal szCustomerID As String, ByVal szMachineID As String) As System.Xml.XmlNode
            ' Only two elements are sent. With no vehicle and no date, calls with the same IDs
            ' always produce the same request.
            Dim results() As Object = Me.Invoke("GetXML_YesterdaysMessages", New Object() {szCustomerID, szMachineID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form. It takes the same two IDs as the synchronous method.
        ''' </summary>
        Public Overloads Sub GetXML_YesterdaysMessagesAsync(ByVal szCustomerID As String, ByVal szMachineID As String)
            Me.GetXML_YesterdaysMessagesAsync(szCustomerID, szMachineID, Nothing)
        End Sub

        Public Overloads Sub GetXML_YesterdaysMessagesAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal userState As Object)
            If (Me.GetXML_YesterdaysMessagesOperationCompleted Is Nothing) Then
                Me.GetXML_YesterdaysMessagesOperationCompleted = AddressOf Me.OnGetXML_YesterdaysMessagesOperationCompleted
            End If
            ' Same two values as GetXML_YesterdaysMessages.
            Me.InvokeAsync("GetXML_YesterdaysMessages", New Object() {szCustomerID, szMachineID}, Me.GetXML_YesterdaysMessagesOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_YesterdaysMessagesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_YesterdaysMessagesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_YesterdaysMessagesCompleted(Me, New GetXML_YesterdaysMessagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' iMessageRefNo is again a String. It is meant to carry the same reference text that was
        ''' sent with PostXML_RefMessage.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_MessageByRef", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_MessageByRef(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal iMessageRefNo As String) As System.Xml.XmlNode
            ' Three elements are sent: the customer ID, the machine ID and iMessageRefNo. No
            ' vehicle ID goes with this lookup.
            Dim results() As Object = Me.Invoke("GetXML_MessageByRef", New Object() {szCustomerID, szMachineID, iMessageRefNo})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the lookup by reference.
        ''' </summary>
        Public Overloads Sub GetXML_MessageByRefAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal iMessageRefNo As String)
            Me.GetXML_MessageByRefAsync(szCustomerID, szMachineID, iMessageRefNo, Nothing)
        End Sub

        Public Overloads Sub GetXML_MessageByRefAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal iMessageRefNo As String, ByVal userState As Object)
            If (Me.GetXML_MessageByRefOperationCompleted Is Nothing) Then
                Me.GetXML_MessageByRefOperationCompleted = AddressOf Me.OnGetXML_MessageByRefOperationCompleted
            End If
            ' Same three values as GetXML_MessageByRef, with iMessageRefNo last.
            Me.InvokeAsync("GetXML_MessageByRef", New Object() {szCustomerID, szMachineID, iMessageRefNo}, Me.GetXML_MessageByRefOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_MessageByRefOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_MessageByRefCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_MessageByRefCompleted(Me, New GetXML_MessageByRefCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' szHours is a String. Any number must be formatted by the caller, and nothing here checks
        ''' its range.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_CANTemp", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_CANTemp(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szHours As String) As System.Xml.XmlNode
            ' Four elements are sent, with szHours last. A value such as 1.5, turned into text
            ' with a decimal-comma culture, goes out as 1,5.
            Dim results() As Object = Me.Invoke("GetXML_CANTemp", New Object() {szCustomerID, szMachineID, szVehicleID, szHours})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the CAN temperature query.
        ''' </summary>
        Public Overloads Sub GetXML_CANTempAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szHours As String)
            Me.GetXML_CANTempAsync(szCustomerID, szMachineID, szVehicleID, szHours, Nothing)
        End Sub

        Public Overloads Sub GetXML_CANTempAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szHours As String, ByVal userState As Object)
            If (Me.GetXML_CANTempOperationCompleted Is Nothing) Then
                Me.GetXML_CANTempOperationCompleted = AddressOf Me.OnGetXML_CANTempOperationCompleted
            End If
            ' Same four values as GetXML_CANTemp.
            Me.InvokeAsync("GetXML_CANTemp", New Object() {szCustomerID, szMachineID, szVehicleID, szHours}, Me.GetXML_CANTempOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_CANTempOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_CANTempCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_CANTempCompleted(Me, New GetXML_CANTempCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The from and to dates are two strings, sent unchanged and in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_WorkRecords", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_WorkRecords(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String) As System.Xml.XmlNode
            ' Five elements are sent, with dtmFromDate before dtmToDate. The dates are not
            ' compared, so an empty or reversed range still goes out.
            Dim results() As Object = Me.Invoke("GetXML_WorkRecords", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the work-records query.
        ''' </summary>
        Public Overloads Sub GetXML_WorkRecordsAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String)
            Me.GetXML_WorkRecordsAsync(szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_WorkRecordsAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String, ByVal userState As Object)
            If (Me.GetXML_WorkRecordsOperationCompleted Is Nothing) Then
                Me.GetXML_WorkRecordsOperationCompleted = AddressOf Me.OnGetXML_WorkRecordsOperationCompleted
            End If
            ' Same five values, with the from date before the to date.
            Me.InvokeAsync("GetXML_WorkRecords", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate}, Me.GetXML_WorkRecordsOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_WorkRecordsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_WorkRecordsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_WorkRecordsCompleted(Me, New GetXML_WorkRecordsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes only the customer and machine IDs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_ChatClients", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_ChatClients(ByVal szCustomerID As String, ByVal szMachineID As String) As System.Xml.XmlNode
            ' Only two elements are sent, so the reply cannot be narrowed to one vehicle through
            ' this method.
            Dim results() As Object = Me.Invoke("GetXML_ChatClients", New Object() {szCustomerID, szMachineID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the chat client query.
        ''' </summary>
        Public Overloads Sub GetXML_ChatClientsAsync(ByVal szCustomerID As String, ByVal szMachineID As String)
            Me.GetXML_ChatClientsAsync(szCustomerID, szMachineID, Nothing)
        End Sub

        Public Overloads Sub GetXML_ChatClientsAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal userState As Object)
            If (Me.GetXML_ChatClientsOperationCompleted Is Nothing) Then
                Me.GetXML_ChatClientsOperationCompleted = AddressOf Me.OnGetXML_ChatClientsOperationCompleted
            End If
            ' Same two values as GetXML_ChatClients.
            Me.InvokeAsync("GetXML_ChatClients", New Object() {szCustomerID, szMachineID}, Me.GetXML_ChatClientsOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_ChatClientsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_ChatClientsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_ChatClientsCompleted(Me, New GetXML_ChatClientsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same from/to shape as GetXML_WorkRecords; the two strings are not checked against each
        ''' other.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_FMSData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_FMSData(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String) As System.Xml.XmlNode
            ' Five elements are sent. The shape matches GetXML_WorkRecords, but the GetXML_FMSData
            ' action selects the operation.
            Dim results() As Object = Me.Invoke("GetXML_FMSData", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the FMS query.
        ''' </summary>
        Public Overloads Sub GetXML_FMSDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String)
            Me.GetXML_FMSDataAsync(szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_FMSDataAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String, ByVal userState As Object)
            If (Me.GetXML_FMSDataOperationCompleted Is Nothing) Then
                Me.GetXML_FMSDataOperationCompleted = AddressOf Me.OnGetXML_FMSDataOperationCompleted
            End If
            ' Same five values as GetXML_FMSData.
            Me.InvokeAsync("GetXML_FMSData", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate}, Me.GetXML_FMSDataOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_FMSDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_FMSDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_FMSDataCompleted(Me, New GetXML_FMSDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' szETALa and szETALo are strings, and no formatting happens here. As with the sub-order
        ''' coordinates, a value built with a decimal-comma culture goes out with a comma.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetXML_VehicleGoal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetXML_VehicleGoal(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szETALa As String, ByVal szETALo As String) As System.Xml.XmlNode
            ' Five elements are sent, with szETALa fourth and szETALo fifth. Passing them swapped
            ' sends each coordinate under the other's name without any client-side error.
            Dim results() As Object = Me.Invoke("SetXML_VehicleGoal", New Object() {szCustomerID, szMachineID, szVehicleID, szETALa, szETALo})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the vehicle goal call.
        ''' </summary>
        Public Overloads Sub SetXML_VehicleGoalAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szETALa As String, ByVal szETALo As String)
            Me.SetXML_VehicleGoalAsync(szCustomerID, szMachineID, szVehicleID, szETALa, szETALo, Nothing)
        End Sub

        Public Overloads Sub SetXML_VehicleGoalAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szETALa As String, ByVal szETALo As String, ByVal userState As Object)
            If (Me.SetXML_VehicleGoalOperationCompleted Is Nothing) Then
                Me.SetXML_VehicleGoalOperationCompleted = AddressOf Me.OnSetXML_VehicleGoalOperationCompleted
            End If
            ' Same five values, with szETALa before szETALo.
            Me.InvokeAsync("SetXML_VehicleGoal", New Object() {szCustomerID, szMachineID, szVehicleID, szETALa, szETALo}, Me.SetXML_VehicleGoalOperationCompleted, userState)
        End Sub

        Private Sub OnSetXML_VehicleGoalOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetXML_VehicleGoalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetXML_VehicleGoalCompleted(Me, New SetXML_VehicleGoalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' szMemo is sent unchanged. An empty string is sent as an empty element; Nothing may be
        ''' left out by the serializer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetXML_VehicleMemo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetXML_VehicleMemo(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMemo As String) As System.Xml.XmlNode
            ' Four elements are sent, with szMemo last. To clear a memo, send an empty string
            ' rather than Nothing, so that the element is present in the request.
            Dim results() As Object = Me.Invoke("SetXML_VehicleMemo", New Object() {szCustomerID, szMachineID, szVehicleID, szMemo})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the memo call.
        ''' </summary>
        Public Overloads Sub SetXML_VehicleMemoAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMemo As String)
            Me.SetXML_VehicleMemoAsync(szCustomerID, szMachineID, szVehicleID, szMemo, Nothing)
        End Sub

        Public Overloads Sub SetXML_VehicleMemoAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal szMemo As String, ByVal userState As Object)
            If (Me.SetXML_VehicleMemoOperationCompleted Is Nothing) Then
                Me.SetXML_VehicleMemoOperationCompleted = AddressOf Me.OnSetXML_VehicleMemoOperationCompleted
            End If
            ' Same four values as SetXML_VehicleMemo.
            Me.InvokeAsync("SetXML_VehicleMemo", New Object() {szCustomerID, szMachineID, szVehicleID, szMemo}, Me.SetXML_VehicleMemoOperationCompleted, userState)
        End Sub

        Private Sub OnSetXML_VehicleMemoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetXML_VehicleMemoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetXML_VehicleMemoCompleted(Me, New SetXML_VehicleMemoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same from/to shape as the other range queries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_IOPLog", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_IOPLog(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String) As System.Xml.XmlNode
            ' Five elements are sent, with the from and to dates last. This class does not limit
            ' the span of the range.
            Dim results() As Object = Me.Invoke("GetXML_IOPLog", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the IOP log query.
        ''' </summary>
        Public Overloads Sub GetXML_IOPLogAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String)
            Me.GetXML_IOPLogAsync(szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_IOPLogAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String, ByVal userState As Object)
            If (Me.GetXML_IOPLogOperationCompleted Is Nothing) Then
                Me.GetXML_IOPLogOperationCompleted = AddressOf Me.OnGetXML_IOPLogOperationCompleted
            End If
            ' Same five values as GetXML_IOPLog.
            Me.InvokeAsync("GetXML_IOPLog", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate}, Me.GetXML_IOPLogOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_IOPLogOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_IOPLogCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_IOPLogCompleted(Me, New GetXML_IOPLogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes only the customer and machine IDs and no vehicle.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_CustomerDrivers", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_CustomerDrivers(ByVal szCustomerID As String, ByVal szMachineID As String) As System.Xml.XmlNode
            ' Only two elements are sent: the customer ID and the machine ID.
            Dim results() As Object = Me.Invoke("GetXML_CustomerDrivers", New Object() {szCustomerID, szMachineID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the driver list query.
        ''' </summary>
        Public Overloads Sub GetXML_CustomerDriversAsync(ByVal szCustomerID As String, ByVal szMachineID As String)
            Me.GetXML_CustomerDriversAsync(szCustomerID, szMachineID, Nothing)
        End Sub

        Public Overloads Sub GetXML_CustomerDriversAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal userState As Object)
            If (Me.GetXML_CustomerDriversOperationCompleted Is Nothing) Then
                Me.GetXML_CustomerDriversOperationCompleted = AddressOf Me.OnGetXML_CustomerDriversOperationCompleted
            End If
            ' Same two values as GetXML_CustomerDrivers.
            Me.InvokeAsync("GetXML_CustomerDrivers", New Object() {szCustomerID, szMachineID}, Me.GetXML_CustomerDriversOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_CustomerDriversOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_CustomerDriversCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXML_CustomerDriversCompleted(Me, New GetXML_CustomerDriversCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same from/to shape. The order of the two date strings in the array must follow the
        ''' signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetXML_DriverLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXML_DriverLogin(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String) As System.Xml.XmlNode
            ' Five elements are sent, the last two being the from and to dates.
            Dim results() As Object = Me.Invoke("GetXML_DriverLogin", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Stateless form of the driver login query. This is where Nothing is supplied as the
        ''' state.
        ''' </summary>
        Public Overloads Sub GetXML_DriverLoginAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String)
            Me.GetXML_DriverLoginAsync(szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate, Nothing)
        End Sub

        Public Overloads Sub GetXML_DriverLoginAsync(ByVal szCustomerID As String, ByVal szMachineID As String, ByVal szVehicleID As String, ByVal dtmFromDate As String, ByVal dtmToDate As String, ByVal userState As Object)
            If (Me.GetXML_DriverLoginOperationCompleted Is Nothing) Then
                Me.GetXML_DriverLoginOperationCompleted = AddressOf Me.OnGetXML_DriverLoginOperationCompleted
            End If
            ' As with every asynchronous overload, a userState still pending on this instance must
            ' not be reused, including Nothing from the overload without a state.
            Me.InvokeAsync("GetXML_DriverLogin", New Object() {szCustomerID, szMachineID, szVehicleID, dtmFromDate, dtmToDate}, Me.GetXML_DriverLoginOperationCompleted, userState)
        End Sub

        Private Sub OnGetXML_DriverLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXML_DriverLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetXML_DriverLoginCompleted with the values reported for this call.
                RaiseEvent GetXML_DriverLoginCompleted(Me, New GetXML_DriverLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending asynchronous call whose userState matches. That call's Completed
        ''' event then reports Cancelled, and is raised only if a handler is attached. This member
        ''' only forwards to the base class.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passing Nothing addresses the call that was started without a state. A state that
            ' matches no pending call leaves every call running.
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Decides whether default credentials are switched on or off automatically. Only the
        ''' constructor and the Url setter use it.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null URL, or the String.Empty instance, is reported as not local without being
            ' parsed. This is why an unset base Url never reaches the Uri constructor.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning False here sends the constructor to its remote branch and makes the
                ' first condition in the Url setter fail, so an unset URL never changes
                ' credentials.
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string. A bad
            ' configured URL therefore fails in the constructor, and a bad value passed to the Url
            ' setter can fail there, before any call is made.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass. For example, a URL on localhost at port 8080 counts as local.
            ' A URL on localhost with no port counts as not local, because the scheme's default
            ' port, 80 for http, is below 1024, and so does any other host name, even at a high
            ' port.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Only this branch reports a local service, which lets the constructor switch on
                ' default credentials.
                Return true
            End If
            ' Reached for a host other than localhost, or for a port below 1024, including a URL
            ' with no port written out.
            Return false
        End Function
    End Class

End Namespace

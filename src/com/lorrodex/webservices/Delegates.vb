' The completed-event delegates of the unit_get_xml proxy (unit_get_xml.vb), one per operation,
' in the form wsdl.exe generates them beside the proxy's *CompletedEventArgs classes (Reference.vb).

Namespace com.lorrodex.webservices
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_DataCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_DataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_PingCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_PingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_RouteCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_RouteCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_PointOfInterestCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_PointOfInterestCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_MessageCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_MessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_RefMessageCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_RefMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub InsertXML_MainOrderCompletedEventHandler(ByVal sender As Object, ByVal e As InsertXML_MainOrderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub InsertXML_SubOrderCompletedEventHandler(ByVal sender As Object, ByVal e As InsertXML_SubOrderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub InsertXML_RouteSubOrderCompletedEventHandler(ByVal sender As Object, ByVal e As InsertXML_RouteSubOrderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_EntireOrderCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_EntireOrderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_MainOrderCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_MainOrderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_SubOrderCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_SubOrderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub DeleteXML_OrderCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteXML_OrderCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_OrderStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_OrderStatusCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub PostXML_ResponseCompletedEventHandler(ByVal sender As Object, ByVal e As PostXML_ResponseCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_ResponseCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_ResponseCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_ExpencesCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_ExpencesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_FuelCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_FuelCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_StatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_StatusCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_BorderCrossingCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_BorderCrossingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_PotniDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_PotniDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_PotniDataRangeCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_PotniDataRangeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_UnitsLocationDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_UnitsLocationDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_UnitsGPSLocationDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_UnitsGPSLocationDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_UnitsLocationImageCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_UnitsLocationImageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_TrailerHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_TrailerHistoryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_YesterdaysMessagesCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_YesterdaysMessagesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_MessageByRefCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_MessageByRefCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_CANTempCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_CANTempCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_WorkRecordsCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_WorkRecordsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_ChatClientsCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_ChatClientsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_FMSDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_FMSDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SetXML_VehicleGoalCompletedEventHandler(ByVal sender As Object, ByVal e As SetXML_VehicleGoalCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SetXML_VehicleMemoCompletedEventHandler(ByVal sender As Object, ByVal e As SetXML_VehicleMemoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_IOPLogCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_IOPLogCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_CustomerDriversCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_CustomerDriversCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetXML_DriverLoginCompletedEventHandler(ByVal sender As Object, ByVal e As GetXML_DriverLoginCompletedEventArgs)
    
End Namespace

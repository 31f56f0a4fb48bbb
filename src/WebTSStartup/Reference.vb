Option Strict Off
Option Explicit On

Namespace WebTSStartup
    
    ''' <summary>
    ''' The legacy directory service (兼容老客户). IPPort asks it first, so only PChkClientID is kept.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TSStartUpSoap", [Namespace]:="http://tsservice.example")>  _
    Public Class TSStartUp
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' The address comes from the setting iSetup_WebTSStartup_TSStartUp.
            Me.Url = Global.iSetup.MySettings.Default.iSetup_WebTSStartup_TSStartUp
        End Sub
        
        ''' <summary>
        ''' The action and namespaces must match the server's binding. The answer is a
        ''' PChkClientIDResponse element wrapping PChkClientIDResult, whose content is read back as
        ''' a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PChkClientID", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PChkClientID(ByVal iUnitID As Integer) As System.Data.DataSet
            ' The call blocks until the reply arrives, and a SOAP fault comes back as an
            ' exception. The server returns only the rows whose JUnitID equals iUnitID, so an
            ' unknown ID gives an empty table rather than a fault.
            Dim results() As Object = Me.Invoke("PChkClientID", New Object() {iUnitID})
            Return CType(results(0),System.Data.DataSet)
        End Function
    End Class
End Namespace

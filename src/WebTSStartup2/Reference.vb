' Calls the eight operations of a SOAP service from the client side, each in three forms. The
' first is a blocking call through Invoke. The second is a Begin/End pair over IAsyncResult. The
' third is an event-based Async call whose reply is raised as a Completed event. Every form packs
' its arguments into an Object array in parameter order, hands it to the base
' SoapHttpClientProtocol, and casts the first reply element to Boolean or DataSet. TSStartUp keeps
' Url and UseDefaultCredentials in step through a private flag. Per-operation event-args classes
' hold each reply until Result is read.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebTSStartup2
    
    ''' <summary>
    ''' Holds the endpoint address and credential policy that every call uses. The SOAP action and
    ''' namespaces of each operation come from the attribute on its synchronous method. The Begin
    ''' and Async forms reach that same metadata by passing the same operation name string to the
    ''' base class, so the name strings must match the method names exactly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TSStartUpSoap", [Namespace]:="http://tsservice.example")>  _
    Public Class TSStartUp
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' This and the seven fields below each hold one operation's completion callback. Each is
        ''' built on the first event-based call of its operation and then reused, so every later
        ''' call of that operation routes through the same On...OperationCompleted method.
        ''' </summary>
        Private PUpdateByCmdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PChkServerIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PSetServerIPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PClearIPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PChkClientIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PPutQuestionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PSelectFromDBOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PUpdateByDS1OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials count as chosen outside the localhost rule. That happens when the
        ''' constructor starts on a non-local address, or on any write to the shadowed
        ''' UseDefaultCredentials property. While it is False, the Url setter may switch default
        ''' credentials back off when the address leaves localhost.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings through the shadowed Url setter, then
        ''' applies the localhost credential rule, so a new instance is ready to call without
        ''' further setup.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The check below parses this address as a Uri, so a setting that is not an absolute
            ' URI makes construction throw UriFormatException.
            Me.Url = Global.iSetup.MySettings.Default.iSetup_WebTSStartup2_TSStartUp
            ' Default credentials are switched on only for a localhost address on port 1024 or
            ' above. The address comes from the setting iSetup_WebTSStartup2_TSStartUp.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Writing through the shadowed property also sets the explicit flag to True as a
                ' side effect. The next line must therefore follow it to put the flag back to
                ' False; otherwise a later move of Url off localhost would never drop default
                ' credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that leaving localhost can undo credentials the constructor
        ''' switched on. Because this is Shadows, not Overrides, code holding the instance as a
        ''' SoapHttpClientProtocol reaches the base property and skips this check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, bypassing the shadowed setter, so this
                    ' automatic change is not recorded as an explicit choice and the flag stays
                    ' False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, True or False, marks the choice as explicit, after which the Url setter
        ''' stops changing credentials. As with Url, a write through a base-class reference skips
        ''' the flag update.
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
        ''' Each of these events fires once per event-based call of the matching operation, whether
        ''' it succeeded, failed or was cancelled. Nothing is raised when no handler is attached.
        ''' </summary>
        Public Event PUpdateByCmdCompleted As PUpdateByCmdCompletedEventHandler
        
        Public Event PChkServerIDCompleted As PChkServerIDCompletedEventHandler
        
        Public Event PSetServerIPCompleted As PSetServerIPCompletedEventHandler
        
        Public Event PClearIPCompleted As PClearIPCompletedEventHandler
        
        Public Event PChkClientIDCompleted As PChkClientIDCompletedEventHandler
        
        Public Event PPutQuestionCompleted As PPutQuestionCompletedEventHandler
        
        Public Event PSelectFromDBCompleted As PSelectFromDBCompletedEventHandler
        
        Public Event PUpdateByDS1Completed As PUpdateByDS1CompletedEventHandler
        
        ''' <summary>
        ''' Blocks until the reply arrives. sCmdText is sent unchanged as the only argument, and the
        ''' first reply element is cast to Boolean. A SOAP fault or transport error surfaces as an
        ''' exception from Invoke rather than as a False result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PUpdateByCmd", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PUpdateByCmd(ByVal sCmdText As String) As Boolean
            Dim results() As Object = Me.Invoke("PUpdateByCmd", New Object() {sCmdText})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The returned IAsyncResult must later be passed
        ''' to EndPUpdateByCmd, which is where the reply or any failure is delivered; callback and
        ''' asyncState go straight to the base class.
        ''' </summary>
        Public Function BeginPUpdateByCmd(ByVal sCmdText As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PUpdateByCmd", New Object() {sCmdText}, callback, asyncState)
        End Function
        
        Public Function EndPUpdateByCmd(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke waits if the request is still running and rethrows any failure it met, so
            ' errors appear here and not in the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload without user state; the completion event then carries Nothing in UserState.
        ''' </summary>
        Public Overloads Sub PUpdateByCmdAsync(ByVal sCmdText As String)
            Me.PUpdateByCmdAsync(sCmdText, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. userState is handed to the base class to identify this call: it comes
        ''' back as UserState in the Completed event and is the key CancelAsync matches on.
        ''' </summary>
        Public Overloads Sub PUpdateByCmdAsync(ByVal sCmdText As String, ByVal userState As Object)
            ' Building the delegate only when the field is Nothing means repeated calls share one
            ' delegate instance instead of allocating a new one each time.
            If (Me.PUpdateByCmdOperationCompleted Is Nothing) Then
                Me.PUpdateByCmdOperationCompleted = AddressOf Me.OnPUpdateByCmdOperationCompleted
            End If
            Me.InvokeAsync("PUpdateByCmd", New Object() {sCmdText}, Me.PUpdateByCmdOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the base class reports completion through the SendOrPostCallback. arg is the
        ''' InvokeCompletedEventArgs the base class supplies; its Results, Error, Cancelled and
        ''' UserState are passed into the typed event args.
        ''' </summary>
        Private Sub OnPUpdateByCmdOperationCompleted(ByVal arg As Object)
            ' PUpdateByCmdCompletedEvent is the backing field VB declares for the event. When it
            ' is Nothing, no handler is attached, so the reply is dropped and the cast below is
            ' skipped.
            If (Not (Me.PUpdateByCmdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PUpdateByCmdCompleted(Me, New PUpdateByCmdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends iUnitID then iMachinID. The array order must match this method's parameter order,
        ''' because the base class maps elements to parameters by position. The first reply element
        ''' is returned as a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PChkServerID", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PChkServerID(ByVal iUnitID As Integer, ByVal iMachinID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("PChkServerID", New Object() {iUnitID, iMachinID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPChkServerID(ByVal iUnitID As Integer, ByVal iMachinID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same two integers in the same order as the blocking call; finish with
            ' EndPChkServerID on the returned IAsyncResult.
            Return Me.BeginInvoke("PChkServerID", New Object() {iUnitID, iMachinID}, callback, asyncState)
        End Function
        
        Public Function EndPChkServerID(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Rethrows any failure from the request, then returns the first reply element cast to
            ' DataSet.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub PChkServerIDAsync(ByVal iUnitID As Integer, ByVal iMachinID As Integer)
            Me.PChkServerIDAsync(iUnitID, iMachinID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback setup as the other Async methods; userState again identifies the call
        ''' for cancellation and comes back in the event.
        ''' </summary>
        Public Overloads Sub PChkServerIDAsync(ByVal iUnitID As Integer, ByVal iMachinID As Integer, ByVal userState As Object)
            If (Me.PChkServerIDOperationCompleted Is Nothing) Then
                Me.PChkServerIDOperationCompleted = AddressOf Me.OnPChkServerIDOperationCompleted
            End If
            Me.InvokeAsync("PChkServerID", New Object() {iUnitID, iMachinID}, Me.PChkServerIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnPChkServerIDOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completed DataSet is discarded.
            If (Not (Me.PChkServerIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PChkServerIDCompleted(Me, New PChkServerIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends iUnitID alone and returns the service's Boolean reply. Faults arrive as exceptions
        ''' from Invoke, not as False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PSetServerIP", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PSetServerIP(ByVal iUnitID As Integer) As Boolean
            Dim results() As Object = Me.Invoke("PSetServerIP", New Object() {iUnitID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPSetServerIP(ByVal iUnitID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form; its reply is only available by passing the IAsyncResult to
            ' EndPSetServerIP.
            Return Me.BeginInvoke("PSetServerIP", New Object() {iUnitID}, callback, asyncState)
        End Function
        
        Public Function EndPSetServerIP(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub PSetServerIPAsync(ByVal iUnitID As Integer)
            Me.PSetServerIPAsync(iUnitID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; the Boolean reply is read from PSetServerIPCompletedEventArgs.Result
        ''' in the handler.
        ''' </summary>
        Public Overloads Sub PSetServerIPAsync(ByVal iUnitID As Integer, ByVal userState As Object)
            If (Me.PSetServerIPOperationCompleted Is Nothing) Then
                Me.PSetServerIPOperationCompleted = AddressOf Me.OnPSetServerIPOperationCompleted
            End If
            Me.InvokeAsync("PSetServerIP", New Object() {iUnitID}, Me.PSetServerIPOperationCompleted, userState)
        End Sub
        
        Private Sub OnPSetServerIPOperationCompleted(ByVal arg As Object)
            ' No handler means no event and no cast of the reply.
            If (Not (Me.PSetServerIPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PSetServerIPCompleted(Me, New PSetServerIPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as PSetServerIP: one integer in, one Boolean out, with failures thrown by
        ''' Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PClearIP", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PClearIP(ByVal iUnitID As Integer) As Boolean
            Dim results() As Object = Me.Invoke("PClearIP", New Object() {iUnitID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPClearIP(ByVal iUnitID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must be paired with EndPClearIP on the same IAsyncResult to obtain the reply.
            Return Me.BeginInvoke("PClearIP", New Object() {iUnitID}, callback, asyncState)
        End Function
        
        Public Function EndPClearIP(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub PClearIPAsync(ByVal iUnitID As Integer)
            Me.PClearIPAsync(iUnitID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; its Completed handler receives PClearIPCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub PClearIPAsync(ByVal iUnitID As Integer, ByVal userState As Object)
            If (Me.PClearIPOperationCompleted Is Nothing) Then
                Me.PClearIPOperationCompleted = AddressOf Me.OnPClearIPOperationCompleted
            End If
            Me.InvokeAsync("PClearIP", New Object() {iUnitID}, Me.PClearIPOperationCompleted, userState)
        End Sub
        
        Private Sub OnPClearIPOperationCompleted(ByVal arg As Object)
            If (Not (Me.PClearIPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PClearIPCompleted(Me, New PClearIPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one integer and returns the first reply element as a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PChkClientID", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PChkClientID(ByVal iUnitID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("PChkClientID", New Object() {iUnitID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPChkClientID(ByVal iUnitID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form; EndPChkClientID turns the IAsyncResult back into the DataSet.
            Return Me.BeginInvoke("PChkClientID", New Object() {iUnitID}, callback, asyncState)
        End Function
        
        Public Function EndPChkClientID(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub PChkClientIDAsync(ByVal iUnitID As Integer)
            Me.PChkClientIDAsync(iUnitID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; the DataSet arrives through PChkClientIDCompletedEventArgs.Result.
        ''' </summary>
        Public Overloads Sub PChkClientIDAsync(ByVal iUnitID As Integer, ByVal userState As Object)
            If (Me.PChkClientIDOperationCompleted Is Nothing) Then
                Me.PChkClientIDOperationCompleted = AddressOf Me.OnPChkClientIDOperationCompleted
            End If
            Me.InvokeAsync("PChkClientID", New Object() {iUnitID}, Me.PChkClientIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnPChkClientIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.PChkClientIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PChkClientIDCompleted(Me, New PChkClientIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends sMsg, iUnitID and iMachinID in that order. sMsg goes unchanged as the first
        ''' element, and the Boolean reply comes from the first result element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PPutQuestion", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PPutQuestion(ByVal sMsg As String, ByVal iUnitID As Integer, ByVal iMachinID As Integer) As Boolean
            Dim results() As Object = Me.Invoke("PPutQuestion", New Object() {sMsg, iUnitID, iMachinID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPPutQuestion(ByVal sMsg As String, ByVal iUnitID As Integer, ByVal iMachinID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Three arguments in the same order as the blocking call; finish with EndPPutQuestion.
            Return Me.BeginInvoke("PPutQuestion", New Object() {sMsg, iUnitID, iMachinID}, callback, asyncState)
        End Function
        
        Public Function EndPPutQuestion(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub PPutQuestionAsync(ByVal sMsg As String, ByVal iUnitID As Integer, ByVal iMachinID As Integer)
            Me.PPutQuestionAsync(sMsg, iUnitID, iMachinID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; the fourth argument only tags the call and is not sent to the service.
        ''' </summary>
        Public Overloads Sub PPutQuestionAsync(ByVal sMsg As String, ByVal iUnitID As Integer, ByVal iMachinID As Integer, ByVal userState As Object)
            If (Me.PPutQuestionOperationCompleted Is Nothing) Then
                Me.PPutQuestionOperationCompleted = AddressOf Me.OnPPutQuestionOperationCompleted
            End If
            Me.InvokeAsync("PPutQuestion", New Object() {sMsg, iUnitID, iMachinID}, Me.PPutQuestionOperationCompleted, userState)
        End Sub
        
        Private Sub OnPPutQuestionOperationCompleted(ByVal arg As Object)
            If (Not (Me.PPutQuestionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PPutQuestionCompleted(Me, New PPutQuestionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the four strings unchanged, in the order table name, fields, condition, order
        ''' field, and returns the first reply element as a DataSet. Nothing here combines or checks
        ''' them; they reach the service exactly as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PSelectFromDB", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PSelectFromDB(ByVal sTableName As String, ByVal sFields As String, ByVal sCondition As String, ByVal sOrderField As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("PSelectFromDB", New Object() {sTableName, sFields, sCondition, sOrderField})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginPSelectFromDB(ByVal sTableName As String, ByVal sFields As String, ByVal sCondition As String, ByVal sOrderField As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form with the same four strings in the same order; EndPSelectFromDB
            ' yields the DataSet.
            Return Me.BeginInvoke("PSelectFromDB", New Object() {sTableName, sFields, sCondition, sOrderField}, callback, asyncState)
        End Function
        
        Public Function EndPSelectFromDB(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub PSelectFromDBAsync(ByVal sTableName As String, ByVal sFields As String, ByVal sCondition As String, ByVal sOrderField As String)
            Me.PSelectFromDBAsync(sTableName, sFields, sCondition, sOrderField, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; the DataSet arrives through PSelectFromDBCompletedEventArgs.Result.
        ''' </summary>
        Public Overloads Sub PSelectFromDBAsync(ByVal sTableName As String, ByVal sFields As String, ByVal sCondition As String, ByVal sOrderField As String, ByVal userState As Object)
            If (Me.PSelectFromDBOperationCompleted Is Nothing) Then
                Me.PSelectFromDBOperationCompleted = AddressOf Me.OnPSelectFromDBOperationCompleted
            End If
            Me.InvokeAsync("PSelectFromDB", New Object() {sTableName, sFields, sCondition, sOrderField}, Me.PSelectFromDBOperationCompleted, userState)
        End Sub
        
        Private Sub OnPSelectFromDBOperationCompleted(ByVal arg As Object)
            If (Not (Me.PSelectFromDBCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PSelectFromDBCompleted(Me, New PSelectFromDBCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends oDataSet and sDtTable as the two arguments and returns the Boolean reply. The
        ''' whole DataSet is serialized into the request, so its size drives the message size.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tsservice.example/PUpdateByDS1", RequestNamespace:="http://tsservice.example", ResponseNamespace:="http://tsservice.example", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PUpdateByDS1(ByVal oDataSet As System.Data.DataSet, ByVal sDtTable As String) As Boolean
            Dim results() As Object = Me.Invoke("PUpdateByDS1", New Object() {oDataSet, sDtTable})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginPUpdateByDS1(ByVal oDataSet As System.Data.DataSet, ByVal sDtTable As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form; the DataSet is serialized when the request is sent, so finish
            ' with EndPUpdateByDS1.
            Return Me.BeginInvoke("PUpdateByDS1", New Object() {oDataSet, sDtTable}, callback, asyncState)
        End Function
        
        Public Function EndPUpdateByDS1(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub PUpdateByDS1Async(ByVal oDataSet As System.Data.DataSet, ByVal sDtTable As String)
            Me.PUpdateByDS1Async(oDataSet, sDtTable, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; the fifth argument only tags the call and is not sent.
        ''' </summary>
        Public Overloads Sub PUpdateByDS1Async(ByVal oDataSet As System.Data.DataSet, ByVal sDtTable As String, ByVal userState As Object)
            If (Me.PUpdateByDS1OperationCompleted Is Nothing) Then
                Me.PUpdateByDS1OperationCompleted = AddressOf Me.OnPUpdateByDS1OperationCompleted
            End If
            Me.InvokeAsync("PUpdateByDS1", New Object() {oDataSet, sDtTable}, Me.PUpdateByDS1OperationCompleted, userState)
        End Sub
        
        Private Sub OnPUpdateByDS1OperationCompleted(ByVal arg As Object)
            If (Not (Me.PUpdateByDS1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PUpdateByDS1Completed(Me, New PUpdateByDS1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending event-based call registered under
        ''' userState. That call's Completed event then reports Cancelled, and reading Result on its
        ''' args throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for a localhost host name, in any letter case, on port 1024 or above.
        ''' This decides both whether the constructor switches on default credentials and whether
        ''' the Url setter switches them off.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing is rejected here, before the Uri parse, which could not accept it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes this constructor throw UriFormatException,
            ' which reaches whichever caller asked: the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Delivers the outcome of PUpdateByCmdAsync to handlers. The reply array is held as given, and
    ''' the only public way to read it is Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PUpdateByCmdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws before the cast if the call failed (a
        ''' TargetInvocationException wrapping Error) or was cancelled (an
        ''' InvalidOperationException). results(0) is therefore only read after a successful reply,
        ''' so handlers should check Error and Cancelled before reading Result.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the DataSet from PChkServerIDAsync. It is built only by
    ''' OnPChkServerIDOperationCompleted, which is why the constructor is Friend.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PChkServerIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancellation, as the base class's check requires; otherwise it
        ''' returns the first reply element as a DataSet.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the Boolean from PSetServerIPAsync along with the base class's Error, Cancelled and
    ''' UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PSetServerIPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this on a failed or cancelled call throws instead of returning False.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the Boolean from PClearIPAsync; same structure as the other Boolean result classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PClearIPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A False here is the service's own answer; failures throw from this getter instead.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the DataSet from PChkClientIDAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PChkClientIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancellation; otherwise it casts the first reply element to DataSet.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the Boolean from PPutQuestionAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PPutQuestionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Checked before the cast, so cancelled calls throw rather than yield a value.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the DataSet from PSelectFromDBAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PSelectFromDBCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancellation; otherwise it returns the first reply element as a
        ''' DataSet.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Delivers the Boolean from PUpdateByDS1Async.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PUpdateByDS1CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancellation; otherwise it returns the service's Boolean reply.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for PUpdateByCmdCompleted. sender is the TSStartUp instance that raised
    ''' the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PUpdateByCmdCompletedEventHandler(ByVal sender As Object, ByVal e As PUpdateByCmdCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for PChkServerIDCompleted; read e.Result only after checking e.Error and
    ''' e.Cancelled.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PChkServerIDCompletedEventHandler(ByVal sender As Object, ByVal e As PChkServerIDCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for PSetServerIPCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PSetServerIPCompletedEventHandler(ByVal sender As Object, ByVal e As PSetServerIPCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for PClearIPCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PClearIPCompletedEventHandler(ByVal sender As Object, ByVal e As PClearIPCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for PChkClientIDCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PChkClientIDCompletedEventHandler(ByVal sender As Object, ByVal e As PChkClientIDCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for PPutQuestionCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PPutQuestionCompletedEventHandler(ByVal sender As Object, ByVal e As PPutQuestionCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for PSelectFromDBCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PSelectFromDBCompletedEventHandler(ByVal sender As Object, ByVal e As PSelectFromDBCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for PUpdateByDS1Completed; as with the others, e.UserState is the token
    ''' passed to the Async call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub PUpdateByDS1CompletedEventHandler(ByVal sender As Object, ByVal e As PUpdateByDS1CompletedEventArgs)
    
End Namespace

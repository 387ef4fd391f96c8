' A SOAP client proxy for a service contract exposing function search, lookup, file download and
' file upload operations. GetFunFile and UpLoadFunFile use wrapped message contracts: each body
' member is serialized inside an element named after the operation, in the sequence given by
' Order, and byte arrays travel as base64 text. Service1SoapClient gets its Channel from
' ClientBase and forwards every call to it. For the two message-contract operations, a
' plain-parameter overload builds the request object, calls the interface method through a cast
' and returns the response's single result field.
Namespace ServiceReference1
    
    ''' <summary>
    ''' Request wrapper for GetFunFile; the id string is its only body member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunFile", WrapperNamespace:="http://velnomex.org/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class GetFunFileRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=0)>  _
        Public id As String
        
        ''' <summary>
        ''' Lets the serializer create an empty instance before filling its fields.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal id As String)
            MyBase.New
            Me.id = id
        End Sub
    End Class
    
    ''' <summary>
    ''' Response wrapper whose only body member is the downloaded bytes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.MessageContractAttribute(WrapperName:="GetFunFileResponse", WrapperNamespace:="http://velnomex.org/", _
        IsWrapped:=true)>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class GetFunFileResponse
        
        ''' <summary>
        ''' The byte array is written to and read from the XML as base64 text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public GetFunFileResult() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's array reference; Visual Basic array assignment does not copy the
        ''' elements.
        ''' </summary>
        Public Sub New(ByVal GetFunFileResult() As Byte)
            MyBase.New
            Me.GetFunFileResult = GetFunFileResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper for UpLoadFunFile with six body members, Order 0 to 5; that order fixes the
    ''' element sequence in the message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.MessageContractAttribute(WrapperName:="UpLoadFunFile", WrapperNamespace:="http://velnomex.org/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class UpLoadFunFileRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public data() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=1)>  _
        Public filename As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=2)>  _
        Public name As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=3)>  _
        Public info As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=4)>  _
        Public prokey As String
        
        ''' <summary>
        ''' The second byte payload, also carried as base64 text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=5),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public gifData() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills all six members in the same order as their Order values.
        ''' </summary>
        Public Sub New(ByVal data() As Byte, ByVal filename As String, ByVal name As String, ByVal info As String, ByVal prokey As String, ByVal gifData() As Byte)
            MyBase.New
            Me.data = data
            Me.filename = filename
            Me.name = name
            Me.info = info
            Me.prokey = prokey
            Me.gifData = gifData
        End Sub
    End Class
    
    ''' <summary>
    ''' Response wrapper carrying only the Boolean result of the upload.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.MessageContractAttribute(WrapperName:="UpLoadFunFileResponse", WrapperNamespace:="http://velnomex.org/", _
        IsWrapped:=true)>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class UpLoadFunFileResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=0)>  _
        Public UpLoadFunFileResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpLoadFunFileResult As Boolean)
            MyBase.New
            Me.UpLoadFunFileResult = UpLoadFunFileResult
        End Sub
    End Class
    
    ''' <summary>
    ''' The generic argument ties ClientBase to the Service1Soap contract, which provides the typed
    ''' Channel used by every method below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class Service1SoapClient
        Inherits System.ServiceModel.ClientBase(Of VelnoMex.ServiceReference1.Service1Soap)
        Implements VelnoMex.ServiceReference1.Service1Soap
        
        ''' <summary>
        ''' Uses the default endpoint configuration for the contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The string address overrides the address of the named endpoint configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client from code, with no configuration file entry.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Passes the keyword straight through and returns the service's string unchanged.
        ''' </summary>
        Public Function GetFuns(ByVal keyword As String) As String Implements VelnoMex.ServiceReference1.Service1Soap.GetFuns
            Return MyBase.Channel.GetFuns(keyword)
        End Function
        
        Public Function GetFunUrl(ByVal id As String) As String Implements VelnoMex.ServiceReference1.Service1Soap.GetFunUrl
            Return MyBase.Channel.GetFunUrl(id)
        End Function
        
        Public Function GetFunFileUrl(ByVal id As String) As String Implements VelnoMex.ServiceReference1.Service1Soap.GetFunFileUrl
            Return MyBase.Channel.GetFunFileUrl(id)
        End Function
        
        ''' <summary>
        ''' Carries the interface's GetFunFile under a different name, so the public name GetFunFile
        ''' can take a string and return bytes. The Advanced attribute hides it from editor member
        ''' lists.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ServiceReference1_Service1Soap_GetFunFile(ByVal request As VelnoMex.ServiceReference1.GetFunFileRequest) As VelnoMex.ServiceReference1.GetFunFileResponse Implements VelnoMex.ServiceReference1.Service1Soap.GetFunFile
            Return MyBase.Channel.GetFunFile(request)
        End Function
        
        Public Function GetFunFile(ByVal id As String) As Byte()
            Dim inValue As VelnoMex.ServiceReference1.GetFunFileRequest = New VelnoMex.ServiceReference1.GetFunFileRequest()
            inValue.id = id
            ' The cast routes the call through the interface, so it lands in
            ' ServiceReference1_Service1Soap_GetFunFile above and then on the channel.
            Dim retVal As VelnoMex.ServiceReference1.GetFunFileResponse = CType(Me,VelnoMex.ServiceReference1.Service1Soap).GetFunFile(inValue)
            Return retVal.GetFunFileResult
        End Function
        
        ''' <summary>
        ''' Shares its name with the overload below; the two are told apart by their parameter
        ''' lists.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpLoadFunFile(ByVal request As VelnoMex.ServiceReference1.UpLoadFunFileRequest) As VelnoMex.ServiceReference1.UpLoadFunFileResponse Implements VelnoMex.ServiceReference1.Service1Soap.UpLoadFunFile
            Return MyBase.Channel.UpLoadFunFile(request)
        End Function
        
        ''' <summary>
        ''' Wraps the six arguments into one request and returns just the Boolean from the response.
        ''' </summary>
        Public Function UpLoadFunFile(ByVal data() As Byte, ByVal filename As String, ByVal name As String, ByVal info As String, ByVal prokey As String, ByVal gifData() As Byte) As Boolean
            Dim inValue As VelnoMex.ServiceReference1.UpLoadFunFileRequest = New VelnoMex.ServiceReference1.UpLoadFunFileRequest()
            inValue.data = data
            inValue.filename = filename
            inValue.name = name
            inValue.info = info
            inValue.prokey = prokey
            inValue.gifData = gifData
            Dim retVal As VelnoMex.ServiceReference1.UpLoadFunFileResponse = CType(Me,VelnoMex.ServiceReference1.Service1Soap).UpLoadFunFile(inValue)
            Return retVal.UpLoadFunFileResult
        End Function
    End Class
End Namespace

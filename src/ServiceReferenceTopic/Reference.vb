' A SOAP client proxy for a topic service contract: one operation adds a topic with an attached
' file, and three look up a topic's URL, title or last status by id. addTopic uses wrapped message
' contracts, so its five body members are serialized in Order sequence inside an element named
' after the operation, with the file bytes as base64. TopicSoapClient gets its Channel from
' ClientBase and forwards each call to it. Its plain-parameter addTopic overload builds the
' request, calls the interface method through a cast and returns the response's single string.
Namespace ServiceReferenceTopic
    
    ''' <summary>
    ''' Request wrapper for addTopic; the file bytes come first, followed by four strings in Order 1
    ''' to 4.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.MessageContractAttribute(WrapperName:="addTopic", WrapperNamespace:="http://velnomex.org/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class addTopicRequest
        
        ''' <summary>
        ''' Encoded as base64 text in the XML body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public data() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=1)>  _
        Public filename As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=2)>  _
        Public userName As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=3)>  _
        Public title As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=4)>  _
        Public content As String
        
        ''' <summary>
        ''' Lets the serializer create an empty instance before filling its fields.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal data() As Byte, ByVal filename As String, ByVal userName As String, ByVal title As String, ByVal content As String)
            MyBase.New
            Me.data = data
            Me.filename = filename
            Me.userName = userName
            Me.title = title
            Me.content = content
        End Sub
    End Class
    
    ''' <summary>
    ''' Response wrapper whose only body member is the string result of addTopic.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.MessageContractAttribute(WrapperName:="addTopicResponse", WrapperNamespace:="http://velnomex.org/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class addTopicResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://velnomex.org/", Order:=0)>  _
        Public addTopicResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal addTopicResult As String)
            MyBase.New
            Me.addTopicResult = addTopicResult
        End Sub
    End Class
    
    ''' <summary>
    ''' The generic argument ties ClientBase to the TopicSoap contract, giving the typed Channel
    ''' used by every call below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class TopicSoapClient
        Inherits System.ServiceModel.ClientBase(Of VelnoMex.ServiceReferenceTopic.TopicSoap)
        Implements VelnoMex.ServiceReferenceTopic.TopicSoap
        
        ''' <summary>
        ''' Uses the default endpoint configuration for the contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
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
        ''' This overload implements the interface member and is hidden from editor member lists; it
        ''' is told apart from the overload below by its single request parameter.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function addTopic(ByVal request As VelnoMex.ServiceReferenceTopic.addTopicRequest) As VelnoMex.ServiceReferenceTopic.addTopicResponse Implements VelnoMex.ServiceReferenceTopic.TopicSoap.addTopic
            Return MyBase.Channel.addTopic(request)
        End Function
        
        ''' <summary>
        ''' Copies the five arguments into a request in Order sequence and returns only the
        ''' response's string.
        ''' </summary>
        Public Function addTopic(ByVal data() As Byte, ByVal filename As String, ByVal userName As String, ByVal title As String, ByVal content As String) As String
            Dim inValue As VelnoMex.ServiceReferenceTopic.addTopicRequest = New VelnoMex.ServiceReferenceTopic.addTopicRequest()
            inValue.data = data
            inValue.filename = filename
            inValue.userName = userName
            inValue.title = title
            inValue.content = content
            ' The cast makes the call resolve to the interface implementation above, which sends
            ' it over the channel.
            Dim retVal As VelnoMex.ServiceReferenceTopic.addTopicResponse = CType(Me,VelnoMex.ServiceReferenceTopic.TopicSoap).addTopic(inValue)
            Return retVal.addTopicResult
        End Function
        
        ''' <summary>
        ''' Each lookup passes the id straight through and returns the service's string unchanged.
        ''' </summary>
        Public Function GetTopicUrl(ByVal id As String) As String Implements VelnoMex.ServiceReferenceTopic.TopicSoap.GetTopicUrl
            Return MyBase.Channel.GetTopicUrl(id)
        End Function
        
        Public Function GetTopicTitle(ByVal id As String) As String Implements VelnoMex.ServiceReferenceTopic.TopicSoap.GetTopicTitle
            Return MyBase.Channel.GetTopicTitle(id)
        End Function
        
        Public Function GetTopicLastStat(ByVal id As String) As String Implements VelnoMex.ServiceReferenceTopic.TopicSoap.GetTopicLastStat
            Return MyBase.Channel.GetTopicLastStat(id)
        End Function
    End Class
End Namespace

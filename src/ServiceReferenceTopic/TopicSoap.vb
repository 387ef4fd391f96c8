' Declares a WCF contract for a second SOAP service in the same XML namespace, under its own
' configuration name. Operations are matched by Action, serialized with XmlSerializer, and accept
' any reply action.
Option Strict On
Option Explicit On


Namespace ServiceReferenceTopic
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://velnomex.example/", ConfigurationName:="ServiceReferenceTopic.TopicSoap")>  _
    Public Interface TopicSoap
        
        ''' <summary>
        ''' addTopic takes a wrapper request object, so its message body is shaped by that type's
        ''' members.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/addTopic", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function addTopic(ByVal request As addTopicRequest) As addTopicResponse
        
        ''' <summary>
        ''' This operation and the two after it each take an id string and return one string, using
        ''' the same serialization settings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/GetTopicUrl", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetTopicUrl(ByVal id As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/GetTopicTitle", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetTopicTitle(ByVal id As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/GetTopicLastStat", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetTopicLastStat(ByVal id As String) As String
    End Interface
    
End Namespace

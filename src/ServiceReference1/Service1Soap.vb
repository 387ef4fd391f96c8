' Declares a WCF service contract for calling a SOAP service. Each operation is matched by its
' Action header and serialized with XmlSerializer. ReplyAction "*" accepts any reply action.
' SupportFaults lets SOAP faults reach the caller as fault exceptions. ConfigurationName must
' match the contract name in the endpoint configuration.
Option Strict On
Option Explicit On


Namespace ServiceReference1
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://velnomex.example/", ConfigurationName:="ServiceReference1.Service1Soap")>  _
    Public Interface Service1Soap
        
        ''' <summary>
        ''' The first three operations each send one string argument as a named element and return a
        ''' single string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/GetFuns", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFuns(ByVal keyword As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/GetFunUrl", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunUrl(ByVal id As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/GetFunFileUrl", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunFileUrl(ByVal id As String) As String
        
        ''' <summary>
        ''' GetFunFile and UpLoadFunFile pass whole request and response wrapper objects, so the
        ''' message body follows those types rather than a bare parameter list.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/GetFunFile", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetFunFile(ByVal request As GetFunFileRequest) As GetFunFileResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.example/UpLoadFunFile", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function UpLoadFunFile(ByVal request As UpLoadFunFileRequest) As UpLoadFunFileResponse
    End Interface
    
End Namespace

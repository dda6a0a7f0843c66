' Declares a WCF service contract with two operations: both take a
' Tab_MeldeVik_Servidor_De_Atualizacao_Controle for the client's version, one also takes a token
' string, and both return the same generated result type.
Option Strict On
Option Explicit On


Namespace ASP_AtualizacaoService
    
    ''' <summary>
    ''' ConfigurationName is the contract name that an endpoint in configuration must reference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ASP_AtualizacaoService.IAtualizacaoService")>  _
    Public Interface IAtualizacaoService
        
        ''' <summary>
        ''' The Action and ReplyAction URIs must match the ones the service uses, or the messages
        ''' are not dispatched.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAtualizacaoService/VerificarNovaVersao", ReplyAction:="http://tempuri.org/IAtualizacaoService/VerificarNovaVersaoResponse")>  _
        Function VerificarNovaVersao(versaoCliente As Tab_MeldeVik_Servidor_De_Atualizacao_Controle) As ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAtualizacaoService/VerificarNovaVersaoPorToken", ReplyAction:="http://tempuri.org/IAtualizacaoService/VerificarNovaVersaoPorTokenResponse")>  _
        Function VerificarNovaVersaoPorToken(versaoCliente As Tab_MeldeVik_Servidor_De_Atualizacao_Controle, token As String) As ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL
    End Interface
    
End Namespace

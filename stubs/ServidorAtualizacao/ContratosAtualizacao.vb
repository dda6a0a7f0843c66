' Stand-in update server: the data contracts of its replies, with the wire names and namespaces the
' client's ASP_AtualizacaoService (Reference.vb) reads.
Imports System.Runtime.Serialization

<DataContract(Name:="Tab_MeldeVik_Servidor_De_Atualizacao", [Namespace]:="http://schemas.datacontract.org/2004/07/MeldeVikWCF")>
Public Class AtualizacaoServida
    <DataMember> Public Property SAU_COD_ATUALIZACAO As Short
    <DataMember> Public Property SAU_DATA_DA_ATUALIZACAO As Date?
    <DataMember> Public Property SAU_SITUACAO As Short?
    <DataMember> Public Property SAU_VERSAO_SISTEMA As Long?
End Class

<DataContract(Name:="Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos", [Namespace]:="http://schemas.datacontract.org/2004/07/MeldeVikWCF")>
Public Class ArquivoServido
    <DataMember> Public Property SAQ_COD_ARQUIVO As Short
    <DataMember> Public Property SAQ_COD_ATUALIZACAO As Short
    <DataMember> Public Property SAQ_NOME_ARQUIVO As String
    <DataMember> Public Property SAQ_SITUACAO As Short?
    <DataMember> Public Property SAQ_TAMANHO_ARQUIVO As Long?
    <DataMember> Public Property SAQ_TIPO_ARQUIVO As String
    <DataMember> Public Property SAQ_URL_DOWNLOAD As String
End Class

<DataContract(Name:="ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL", [Namespace]:="http://schemas.datacontract.org/2004/07/System")>
Public Class RespostaVerificacao
    <DataMember> Public Property Item1 As Boolean
    <DataMember> Public Property Item2 As AtualizacaoServida
    <DataMember> Public Property Item3 As ArquivoServido()
End Class

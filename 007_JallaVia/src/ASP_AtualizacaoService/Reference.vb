Option Strict On
Option Explicit On


Namespace ASP_AtualizacaoService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Tab_MeldeVik_Servidor_De_Atualizacao", [Namespace]:="http://schemas.datacontract.org/2004/07/MeldeVikWCF"),  _
     System.SerializableAttribute()>  _
    Partial Public Class Tab_MeldeVik_Servidor_De_Atualizacao
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members the service sends that this contract does not declare, so a round trip
        ''' back to the service keeps them. NonSerialized keeps it out of binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization of a payload without this field succeed,
        ''' leaving the default (0 or Nothing). The same holds for every field below.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAU_COD_ATUALIZACAOField As Short
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAU_DATA_DA_ATUALIZACAOField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAU_SITUACAOField As System.Nullable(Of Short)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAU_VERSAO_SISTEMAField As System.Nullable(Of Long)
        
        '''<summary>
        '''Provides access to the data-slot used to store extra values.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name given, the wire name is the property name. Renaming the property changes
        ''' the contract with the service.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAU_COD_ATUALIZACAO() As Short
            Get
                Return Me.SAU_COD_ATUALIZACAOField
            End Get
            Set
                ' Compare before assigning so PropertyChanged fires only on a real change. Setting
                ' the same value again raises nothing.
                If (Me.SAU_COD_ATUALIZACAOField.Equals(value) <> true) Then
                    Me.SAU_COD_ATUALIZACAOField = value
                    Me.RaisePropertyChanged("SAU_COD_ATUALIZACAO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAU_DATA_DA_ATUALIZACAO() As System.Nullable(Of Date)
            Get
                Return Me.SAU_DATA_DA_ATUALIZACAOField
            End Get
            Set
                ' Nullable Equals counts two Nothing values as equal, so Nothing to Nothing raises
                ' no event. Nothing to a value does raise one.
                If (Me.SAU_DATA_DA_ATUALIZACAOField.Equals(value) <> true) Then
                    Me.SAU_DATA_DA_ATUALIZACAOField = value
                    Me.RaisePropertyChanged("SAU_DATA_DA_ATUALIZACAO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAU_SITUACAO() As System.Nullable(Of Short)
            Get
                Return Me.SAU_SITUACAOField
            End Get
            Set
                If (Me.SAU_SITUACAOField.Equals(value) <> true) Then
                    Me.SAU_SITUACAOField = value
                    Me.RaisePropertyChanged("SAU_SITUACAO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAU_VERSAO_SISTEMA() As System.Nullable(Of Long)
            Get
                Return Me.SAU_VERSAO_SISTEMAField
            End Get
            Set
                If (Me.SAU_VERSAO_SISTEMAField.Equals(value) <> true) Then
                    Me.SAU_VERSAO_SISTEMAField = value
                    Me.RaisePropertyChanged("SAU_VERSAO_SISTEMA")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from the setters, never during deserialization, because the fields are
        ''' written directly there.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copy the delegate to a local first. A handler removed on another thread between the
            ' check and the call then cannot cause a NullReferenceException.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos", [Namespace]:="http://schemas.datacontract.org/2004/07/MeldeVikWCF"),  _
     System.SerializableAttribute()>  _
    Partial Public Class Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Non-nullable Short members come back as 0 when the service omits them. That 0 cannot be
        ''' told apart from a real code 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_COD_ARQUIVOField As Short
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_COD_ATUALIZACAOField As Short
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_NOME_ARQUIVOField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_SITUACAOField As System.Nullable(Of Short)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_TAMANHO_ARQUIVOField As System.Nullable(Of Long)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_TIPO_ARQUIVOField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_URL_DOWNLOADField As String
        
        '''<summary>
        '''Provides access to the data-slot used to store extra values.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAQ_COD_ARQUIVO() As Short
            Get
                Return Me.SAQ_COD_ARQUIVOField
            End Get
            Set
                If (Me.SAQ_COD_ARQUIVOField.Equals(value) <> true) Then
                    Me.SAQ_COD_ARQUIVOField = value
                    Me.RaisePropertyChanged("SAQ_COD_ARQUIVO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAQ_COD_ATUALIZACAO() As Short
            Get
                Return Me.SAQ_COD_ATUALIZACAOField
            End Get
            Set
                If (Me.SAQ_COD_ATUALIZACAOField.Equals(value) <> true) Then
                    Me.SAQ_COD_ATUALIZACAOField = value
                    Me.RaisePropertyChanged("SAQ_COD_ATUALIZACAO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAQ_NOME_ARQUIVO() As String
            Get
                Return Me.SAQ_NOME_ARQUIVOField
            End Get
            Set
                ' Strings are compared by reference. An equal string in a different instance still
                ' counts as a change and raises PropertyChanged.
                If (Object.ReferenceEquals(Me.SAQ_NOME_ARQUIVOField, value) <> true) Then
                    Me.SAQ_NOME_ARQUIVOField = value
                    Me.RaisePropertyChanged("SAQ_NOME_ARQUIVO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAQ_SITUACAO() As System.Nullable(Of Short)
            Get
                Return Me.SAQ_SITUACAOField
            End Get
            Set
                If (Me.SAQ_SITUACAOField.Equals(value) <> true) Then
                    Me.SAQ_SITUACAOField = value
                    Me.RaisePropertyChanged("SAQ_SITUACAO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAQ_TAMANHO_ARQUIVO() As System.Nullable(Of Long)
            Get
                Return Me.SAQ_TAMANHO_ARQUIVOField
            End Get
            Set
                If (Me.SAQ_TAMANHO_ARQUIVOField.Equals(value) <> true) Then
                    Me.SAQ_TAMANHO_ARQUIVOField = value
                    Me.RaisePropertyChanged("SAQ_TAMANHO_ARQUIVO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAQ_TIPO_ARQUIVO() As String
            Get
                Return Me.SAQ_TIPO_ARQUIVOField
            End Get
            Set
                ' Same reference comparison as the other string setters, so equal text can still
                ' raise the event.
                If (Object.ReferenceEquals(Me.SAQ_TIPO_ARQUIVOField, value) <> true) Then
                    Me.SAQ_TIPO_ARQUIVOField = value
                    Me.RaisePropertyChanged("SAQ_TIPO_ARQUIVO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAQ_URL_DOWNLOAD() As String
            Get
                Return Me.SAQ_URL_DOWNLOADField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SAQ_URL_DOWNLOADField, value) <> true) Then
                    Me.SAQ_URL_DOWNLOADField = value
                    Me.RaisePropertyChanged("SAQ_URL_DOWNLOAD")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class AtualizacaoServiceClient
        Inherits System.ServiceModel.ClientBase(Of JallaVia.ASP_AtualizacaoService.IAtualizacaoService)
        Implements JallaVia.ASP_AtualizacaoService.IAtualizacaoService
        
        ''' <summary>
        ''' Reads the single client endpoint for this contract from the application config. It fails
        ''' if the config has none, or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint from the config. The overloads below also replace the
        ''' configured address.
        ''' </summary>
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
        ''' Needs no config file at all, so the caller must supply a binding that matches the
        ''' service.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function VerificarNovaVersao(ByVal versaoCliente As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Controle) As JallaVia.ASP_AtualizacaoService.ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL Implements JallaVia.ASP_AtualizacaoService.IAtualizacaoService.VerificarNovaVersao
            ' Synchronous call on the shared channel. Communication and fault exceptions propagate
            ' to the caller, and a faulted client must be aborted, not reused.
            Return MyBase.Channel.VerificarNovaVersao(versaoCliente)
        End Function
        
        Public Function VerificarNovaVersaoPorToken(ByVal versaoCliente As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Controle, ByVal token As String) As JallaVia.ASP_AtualizacaoService.ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL Implements JallaVia.ASP_AtualizacaoService.IAtualizacaoService.VerificarNovaVersaoPorToken
            ' The token is passed through unchanged. Nothing in this client checks it for Nothing
            ' or empty.
            Return MyBase.Channel.VerificarNovaVersaoPorToken(versaoCliente, token)
        End Function
    End Class
End Namespace

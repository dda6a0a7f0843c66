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
        
        ''' <summary>
        ''' Nullable lets a missing date come through as Nothing, which is distinct from
        ''' Date.MinValue. The non-nullable Date members of the control class fall back to
        ''' Date.MinValue when omitted.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAU_DATA_DA_ATUALIZACAOField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' A consumer must check HasValue before reading Value, because reading Value on a Nullable
        ''' holding Nothing throws InvalidOperationException.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAU_SITUACAOField As System.Nullable(Of Short)
        
        ''' <summary>
        ''' The version is a whole number, so two versions compare numerically once both have
        ''' values. In VB a relational operator with a Nothing operand yields Nothing, and an If on
        ''' Nothing takes the False branch: Nothing &gt; 5 skips the branch, just as a real False
        ''' would.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAU_VERSAO_SISTEMAField As System.Nullable(Of Long)
        
        '''<summary>
        '''Provides access to the data-slot used to store extra values.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Holds whatever the serializer stored, or Nothing for an instance built in code.
                ' The object is opaque and is only read back by the serializer when this instance
                ' is sent again.
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the data setters, this one raises no PropertyChanged. Assigning Nothing
                ' discards the unknown members, so they are not sent on the next call.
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
                    ' The field is assigned before the event fires, so a handler that reads the
                    ' property back sees the new value. Swapping the two lines would show handlers
                    ' the old value.
                    Me.RaisePropertyChanged("SAU_COD_ATUALIZACAO")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Date carries a Kind, but Date.Equals compares ticks only. A Utc value and a Local
        ''' value with the same ticks count as equal, so the setter raises nothing and the field
        ''' keeps the Kind it already had.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAU_DATA_DA_ATUALIZACAO() As System.Nullable(Of Date)
            Get
                ' Nullable is a value type, so the caller gets a copy. Changing that copy does not
                ' alter this field or raise any event.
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
                ' Moving from Nothing to 0 counts as a change, because a Nullable with no value
                ' never equals one that holds 0. Only a change from 0 to 0 stays silent.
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
                ' Worked sequence: 5 then 5 raises nothing, 5 then 6 raises once, and 6 then
                ' Nothing raises once more. Each raise carries the literal property name.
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
        
        ''' <summary>
        ''' Protected, so only this class, a subclass or another part of this Partial class can call
        ''' it. Setters pass their own name as a string literal, so renaming a property without
        ''' updating its literal leaves listeners matching a stale name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copy the delegate to a local first. A handler removed on another thread between the
            ' check and the call then cannot cause a NullReferenceException.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' PropertyChangedEvent is the backing field VB creates for the PropertyChanged event.
            ' It is Nothing while no handler is attached, which is what this guard covers.
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run synchronously on the thread that called the setter. An exception
                ' thrown by one propagates out of the setter after the field already holds the new
                ' value, so the assignment is not undone.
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
        
        ''' <summary>
        ''' Same Short type as SAU_COD_ATUALIZACAO in the update class, so comparing the two needs
        ''' no conversion. Both read 0 when the service omits them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_COD_ATUALIZACAOField As Short
        
        ''' <summary>
        ''' Omitted string members arrive as Nothing, not as an empty string. Code that uses the
        ''' name must test for Nothing before calling string methods on it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_NOME_ARQUIVOField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_SITUACAOField As System.Nullable(Of Short)
        
        ''' <summary>
        ''' A size the service leaves out reads as Nothing rather than 0. Comparing it with an
        ''' actual file length therefore yields Nothing, and an If on that takes the False branch.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_TAMANHO_ARQUIVOField As System.Nullable(Of Long)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAQ_TIPO_ARQUIVOField As String
        
        ''' <summary>
        ''' Kept as plain text. Nothing here parses it as a URI, so a malformed value surfaces only
        ''' where a caller builds a Uri from it.
        ''' </summary>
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
                ' Short.Equals with a Short argument compares values, so assigning 3 over 3 raises
                ' nothing and assigning 4 over 3 raises once.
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
                ' Assigning Nothing over Nothing raises nothing, since both are the same
                ' reference. Moving from Nothing to a string, or from a string back to Nothing,
                ' raises once each way.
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
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Tab_MeldeVik_Servidor_De_Atualizacao_Controle", [Namespace]:="http://schemas.datacontract.org/2004/07/MeldeVikWCF"),  _
     System.SerializableAttribute()>  _
    Partial Public Class Tab_MeldeVik_Servidor_De_Atualizacao_Controle
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Omitted Boolean members read False, so an absent flag cannot be told apart from one the
        ''' service sent as False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_ATUALIZACAO_BAIXADA_NAO_INSTALADAField As Boolean
        
        ''' <summary>
        ''' An Integer, a wider type than the Short codes in the other two data classes. Values
        ''' above 32767 therefore fit here but not in those members.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_CODIGOField As Integer
        
        ''' <summary>
        ''' The only nullable date member in this class. The other Date and DateTimeOffset members
        ''' fall back to their MinValue when absent, instead of Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_DATA_ATUALIZACAO_INSTALADAField As System.Nullable(Of System.DateTimeOffset)
        
        ''' <summary>
        ''' DateTimeOffset keeps the offset along with the instant. When the member is omitted it
        ''' defaults to DateTimeOffset.MinValue, which is 0001-01-01 00:00 at offset +00:00.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_DATA_ATUAL_MAQUINA_CLIENTEField As System.DateTimeOffset
        
        ''' <summary>
        ''' A Date carries only a Kind, not an offset, so this member and SAC_DATA_ULTIMO_ACESSO_TZ
        ''' can describe the same moment in two forms. Each setter writes only its own field, and
        ''' nothing in this class keeps the two in step.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_DATA_ULTIMO_ACESSOField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_DATA_ULTIMO_ACESSO_TZField As System.DateTimeOffset
        
        ''' <summary>
        ''' This member pairs with SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZ the same way as the
        ''' access pair above. Setting one never updates the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_DATA_ULTIMO_DOWNLOAD_ATUField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZField As System.DateTimeOffset
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_MAC_ADDRESSField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_NOME_COMPUTADORField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_PERMITE_ATUALIZACAOField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_SISTEMA_OPERACIONALField As String
        
        ''' <summary>
        ''' The version here is a String, while the update class holds its version as a Long, so
        ''' comparing them needs a conversion. As strings "10" sorts before "9", but as numbers 10
        ''' &gt; 9.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_VERSAO_ATUALField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_VERSAO_PLUGIN_EM_PASTA_UPDATEField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SAC_VERSAO_VIRTUAL_PRINTER_INSTALADAField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_ATUALIZACAO_BAIXADA_NAO_INSTALADA() As Boolean
            Get
                Return Me.SAC_ATUALIZACAO_BAIXADA_NAO_INSTALADAField
            End Get
            Set
                If (Me.SAC_ATUALIZACAO_BAIXADA_NAO_INSTALADAField.Equals(value) <> true) Then
                    Me.SAC_ATUALIZACAO_BAIXADA_NAO_INSTALADAField = value
                    Me.RaisePropertyChanged("SAC_ATUALIZACAO_BAIXADA_NAO_INSTALADA")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_CODIGO() As Integer
            Get
                Return Me.SAC_CODIGOField
            End Get
            Set
                If (Me.SAC_CODIGOField.Equals(value) <> true) Then
                    Me.SAC_CODIGOField = value
                    Me.RaisePropertyChanged("SAC_CODIGO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_DATA_ATUALIZACAO_INSTALADA() As System.Nullable(Of System.DateTimeOffset)
            Get
                Return Me.SAC_DATA_ATUALIZACAO_INSTALADAField
            End Get
            Set
                ' Once both sides have values, the Nullable wrapper falls through to
                ' DateTimeOffset's instant comparison. Two Nothing values stay equal and raise
                ' nothing.
                If (Me.SAC_DATA_ATUALIZACAO_INSTALADAField.Equals(value) <> true) Then
                    Me.SAC_DATA_ATUALIZACAO_INSTALADAField = value
                    Me.RaisePropertyChanged("SAC_DATA_ATUALIZACAO_INSTALADA")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_DATA_ATUAL_MAQUINA_CLIENTE() As System.DateTimeOffset
            Get
                Return Me.SAC_DATA_ATUAL_MAQUINA_CLIENTEField
            End Get
            Set
                ' DateTimeOffset.Equals compares the UTC instant only. 10:00 at +00:00 and 07:00
                ' at -03:00 are equal, so setting one after the other raises nothing and the field
                ' keeps the first offset.
                If (Me.SAC_DATA_ATUAL_MAQUINA_CLIENTEField.Equals(value) <> true) Then
                    Me.SAC_DATA_ATUAL_MAQUINA_CLIENTEField = value
                    Me.RaisePropertyChanged("SAC_DATA_ATUAL_MAQUINA_CLIENTE")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_DATA_ULTIMO_ACESSO() As Date
            Get
                Return Me.SAC_DATA_ULTIMO_ACESSOField
            End Get
            Set
                ' As with the update date, Date.Equals ignores Kind. Assigning the same ticks with
                ' a different Kind leaves the field and its Kind untouched.
                If (Me.SAC_DATA_ULTIMO_ACESSOField.Equals(value) <> true) Then
                    Me.SAC_DATA_ULTIMO_ACESSOField = value
                    Me.RaisePropertyChanged("SAC_DATA_ULTIMO_ACESSO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_DATA_ULTIMO_ACESSO_TZ() As System.DateTimeOffset
            Get
                Return Me.SAC_DATA_ULTIMO_ACESSO_TZField
            End Get
            Set
                If (Me.SAC_DATA_ULTIMO_ACESSO_TZField.Equals(value) <> true) Then
                    Me.SAC_DATA_ULTIMO_ACESSO_TZField = value
                    Me.RaisePropertyChanged("SAC_DATA_ULTIMO_ACESSO_TZ")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_DATA_ULTIMO_DOWNLOAD_ATU() As Date
            Get
                Return Me.SAC_DATA_ULTIMO_DOWNLOAD_ATUField
            End Get
            Set
                If (Me.SAC_DATA_ULTIMO_DOWNLOAD_ATUField.Equals(value) <> true) Then
                    Me.SAC_DATA_ULTIMO_DOWNLOAD_ATUField = value
                    Me.RaisePropertyChanged("SAC_DATA_ULTIMO_DOWNLOAD_ATU")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZ() As System.DateTimeOffset
            Get
                Return Me.SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZField
            End Get
            Set
                If (Me.SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZField.Equals(value) <> true) Then
                    Me.SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZField = value
                    Me.RaisePropertyChanged("SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZ")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The comparison is by reference, so a value rebuilt from the same characters each time,
        ''' such as freshly formatted text, raises PropertyChanged on every assignment even when the
        ''' text is unchanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_MAC_ADDRESS() As String
            Get
                Return Me.SAC_MAC_ADDRESSField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SAC_MAC_ADDRESSField, value) <> true) Then
                    Me.SAC_MAC_ADDRESSField = value
                    Me.RaisePropertyChanged("SAC_MAC_ADDRESS")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_NOME_COMPUTADOR() As String
            Get
                Return Me.SAC_NOME_COMPUTADORField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SAC_NOME_COMPUTADORField, value) <> true) Then
                    Me.SAC_NOME_COMPUTADORField = value
                    Me.RaisePropertyChanged("SAC_NOME_COMPUTADOR")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Defaults to False when absent, so a missing value here reads exactly like an explicit
        ''' denial from the service.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_PERMITE_ATUALIZACAO() As Boolean
            Get
                Return Me.SAC_PERMITE_ATUALIZACAOField
            End Get
            Set
                If (Me.SAC_PERMITE_ATUALIZACAOField.Equals(value) <> true) Then
                    Me.SAC_PERMITE_ATUALIZACAOField = value
                    Me.RaisePropertyChanged("SAC_PERMITE_ATUALIZACAO")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_SISTEMA_OPERACIONAL() As String
            Get
                Return Me.SAC_SISTEMA_OPERACIONALField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SAC_SISTEMA_OPERACIONALField, value) <> true) Then
                    Me.SAC_SISTEMA_OPERACIONALField = value
                    Me.RaisePropertyChanged("SAC_SISTEMA_OPERACIONAL")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_VERSAO_ATUAL() As String
            Get
                Return Me.SAC_VERSAO_ATUALField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SAC_VERSAO_ATUALField, value) <> true) Then
                    Me.SAC_VERSAO_ATUALField = value
                    Me.RaisePropertyChanged("SAC_VERSAO_ATUAL")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_VERSAO_PLUGIN_EM_PASTA_UPDATE() As String
            Get
                Return Me.SAC_VERSAO_PLUGIN_EM_PASTA_UPDATEField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SAC_VERSAO_PLUGIN_EM_PASTA_UPDATEField, value) <> true) Then
                    Me.SAC_VERSAO_PLUGIN_EM_PASTA_UPDATEField = value
                    Me.RaisePropertyChanged("SAC_VERSAO_PLUGIN_EM_PASTA_UPDATE")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SAC_VERSAO_VIRTUAL_PRINTER_INSTALADA() As String
            Get
                Return Me.SAC_VERSAO_VIRTUAL_PRINTER_INSTALADAField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SAC_VERSAO_VIRTUAL_PRINTER_INSTALADAField, value) <> true) Then
                    Me.SAC_VERSAO_VIRTUAL_PRINTER_INSTALADAField = value
                    Me.RaisePropertyChanged("SAC_VERSAO_VIRTUAL_PRINTER_INSTALADA")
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
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL", [Namespace]:="http://schemas.datacontract.org/2004/07/System"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The reply carries a flag, one update record and an array of file records in fixed
        ''' positions. Item1 falls back to False only if binary deserialization finds no value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Item1Field As Boolean
        
        ''' <summary>
        ''' Holds a reference to an update record, so the tuple and any other holder of that object
        ''' share it. Changes made through one are visible through the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Item2Field As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao
        
        ''' <summary>
        ''' If this arrives as Nothing rather than an empty array, a For Each over it throws
        ''' NullReferenceException, while an empty array simply runs zero iterations.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Item3Field As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos()
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes the data contract deserializer throw a SerializationException when the
        ''' Item1 element is missing, instead of leaving the default. All three items here behave
        ''' this way, unlike the optional members of the other classes.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Item1() As Boolean
            Get
                Return Me.Item1Field
            End Get
            Set
                If (Me.Item1Field.Equals(value) <> true) Then
                    Me.Item1Field = value
                    Me.RaisePropertyChanged("Item1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired only demands that the element be present. A reference item can still arrive
        ''' marked nil and read as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Item2() As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao
            Get
                Return Me.Item2Field
            End Get
            Set
                ' Comparison is by reference. Changes to the nested record's own properties raise
                ' PropertyChanged on that record, not here, and only assigning a different
                ' instance raises Item2.
                If (Object.ReferenceEquals(Me.Item2Field, value) <> true) Then
                    Me.Item2Field = value
                    Me.RaisePropertyChanged("Item2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Item3() As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos()
            Get
                Return Me.Item3Field
            End Get
            Set
                ' Replacing or editing elements inside the same array raises nothing. Only
                ' assigning a different array instance, or Nothing, raises Item3.
                If (Object.ReferenceEquals(Me.Item3Field, value) <> true) Then
                    Me.Item3Field = value
                    Me.RaisePropertyChanged("Item3")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each class declares its own event. Subscribing to this tuple does not subscribe to the
        ''' record held in Item2, so listeners that need both must attach to each.
        ''' </summary>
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
            ' With no arguments, ClientBase resolves the endpoint, binding and address entirely
            ' from the application configuration.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint from the config. The overloads below also replace the
        ''' configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The string address is turned into an EndpointAddress, so it must be a valid absolute
        ''' URI. The binding and behaviors still come from the named configuration entry.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the overload above, except that the caller builds the EndpointAddress, which can
        ''' also carry identity and headers that a plain string cannot.
        ''' </summary>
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
        
        ''' <summary>
        ''' The control record is serialized and sent to the service, and the reply comes back as
        ''' the tuple class above. Callers read its Item1, Item2 and Item3, and should test Item2
        ''' and Item3 for Nothing before use.
        ''' </summary>
        Public Function VerificarNovaVersao(ByVal versaoCliente As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Controle) As JallaVia.ASP_AtualizacaoService.ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL Implements JallaVia.ASP_AtualizacaoService.IAtualizacaoService.VerificarNovaVersao
            ' Synchronous call on the shared channel. Communication and fault exceptions propagate
            ' to the caller, and a faulted client must be aborted, not reused.
            Return MyBase.Channel.VerificarNovaVersao(versaoCliente)
        End Function
        
        ''' <summary>
        ''' Same reply shape as VerificarNovaVersao; the only difference is the extra token argument
        ''' sent with the record. MyBase.Channel is created on first use and reused by later calls
        ''' on this client.
        ''' </summary>
        Public Function VerificarNovaVersaoPorToken(ByVal versaoCliente As JallaVia.ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Controle, ByVal token As String) As JallaVia.ASP_AtualizacaoService.ValueTupleOfbooleanTab_MeldeVik_Servidor_De_AtualizacaoArrayOfTab_MeldeVik_Servidor_De_Atualizacao_ArquivosVP3A4KCL Implements JallaVia.ASP_AtualizacaoService.IAtualizacaoService.VerificarNovaVersaoPorToken
            ' The token is passed through unchanged. Nothing in this client checks it for Nothing
            ' or empty.
            Return MyBase.Channel.VerificarNovaVersaoPorToken(versaoCliente, token)
        End Function
    End Class
End Namespace

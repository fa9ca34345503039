' Defines a WCF client for one remote query. IConsultaCFDIService declares a single Consulta
' operation that takes a string expression and returns an Acuse data contract.
' ConsultaCFDIServiceClient inherits ClientBase, so its constructors choose the endpoint from
' configuration or from an explicit binding and address, and Consulta forwards the call through
' the base Channel. Acuse carries two optional strings, CodigoEstatus and Estado, which the data
' contract serializer fills in. It keeps incoming members it does not know in ExtensionData, and
' it raises PropertyChanged when a setter receives a different string instance.
Option Explicit On
Imports System.CodeDom.Compiler
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace ValidaSAT
    <Serializable(), DebuggerStepThrough(), GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Runtime.Serialization.DataContractAttribute(Name:="Acuse", [Namespace]:="http://schemas.datacontract.org/2004/07/Sat.Cfdi.Negocio.ConsultaCfdi.Servicio")> _
    Public Class Acuse
        Implements Runtime.Serialization.IExtensibleDataObject, ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds data-contract members that this type does not declare; NonSerialized keeps it out
        ''' of binary serialization driven by the Serializable attribute.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets binary-serialized instances that lack this field still deserialize,
        ''' leaving it Nothing.
        ''' </summary>
        <Runtime.Serialization.OptionalField()> _
        Private CodigoEstatusField As String

        <Runtime.Serialization.OptionalField()> _
        Private EstadoField As String

        Public Property ExtensionData() As Runtime.Serialization.ExtensionDataObject Implements Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property CodigoEstatus() As String
            Get
                Return Me.CodigoEstatusField
            End Get
            Set(ByVal value As String)
                ' The comparison is by reference, not by value: an equal but distinct string
                ' instance still raises PropertyChanged, while the same instance, or Nothing over
                ' Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.CodigoEstatusField, value) <> True) Then
                    Me.CodigoEstatusField = value
                    Me.RaisePropertyChanged("CodigoEstatus")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Estado() As String
            Get
                Return Me.EstadoField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.EstadoField, value) <> True) Then
                    Me.EstadoField = value
                    Me.RaisePropertyChanged("Estado")
                End If
            End Set
        End Property

        Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters are harmless without
            ' listeners.
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    ''' <summary>
    ''' ConfigurationName is the contract name that the configuration-based constructors match
    ''' against endpoint entries in the application config.
    ''' </summary>
    <GeneratedCode("System.ServiceModel", "4.0.0.0"), ServiceModel.ServiceContractAttribute(ConfigurationName:="ValidaSAT.IConsultaCFDIService")> _
    Public Interface IConsultaCFDIService

        ''' <summary>
        ''' Action and ReplyAction must match the SOAP action headers the remote service dispatches
        ''' on; changing them makes the call fail at the service.
        ''' </summary>
        <ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IConsultaCFDIService/Consulta", ReplyAction:="http://tempuri.org/IConsultaCFDIService/ConsultaResponse")> _
        Function Consulta(ByVal expresionImpresa As String) As Acuse
    End Interface
    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0")> _
    Public Class ConsultaCFDIServiceClient
        Inherits ServiceModel.ClientBase(Of IConsultaCFDIService)
        Implements IConsultaCFDIService

        Public Sub New()
            ' With no arguments, ClientBase uses the endpoint configured for this contract in the
            ' application config.
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' The named endpoint supplies the binding, and remoteAddress replaces its configured
        ''' address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal binding As ServiceModel.Channels.Binding, ByVal remoteAddress As ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        Public Function Consulta(ByVal expresionImpresa As String) As Acuse Implements IConsultaCFDIService.Consulta
            ' Faults and communication errors from the service reach the caller as exceptions.
            Return MyBase.Channel.Consulta(expresionImpresa)
        End Function
    End Class
End Namespace

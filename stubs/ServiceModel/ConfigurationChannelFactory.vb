' Stand-in for System.ServiceModel.Configuration.ConfigurationChannelFactory(Of TChannel), which
' Mono's System.ServiceModel does not have (outside code that Mono lacks). It is compiled into
' MedirLibrary, whose own type takes precedence over the reference assembly's type of the same full
' name. Only the constructor that MedirLibrary calls: the client endpoint of that name in the given
' configuration, with the binding its bindingConfiguration names. The rest is ChannelFactory's.
Imports System.ServiceModel.Channels

Namespace Global.System.ServiceModel.Configuration

    Friend Class ConfigurationChannelFactory(Of TChannel)
        Inherits ChannelFactory(Of TChannel)

        Public Sub New(endpointConfigurationName As String, configuration As Global.System.Configuration.Configuration, remoteAddress As EndpointAddress)
            Me.New(ServiceModelSectionGroup.GetSectionGroup(configuration), endpointConfigurationName, remoteAddress)
        End Sub

        Private Sub New(group As ServiceModelSectionGroup, endpointConfigurationName As String, remoteAddress As EndpointAddress)
            MyBase.New(CreateBinding(group, Endpoint(group, endpointConfigurationName)), If(remoteAddress, New EndpointAddress(Endpoint(group, endpointConfigurationName).Address)))
        End Sub

        Private Shared Function Endpoint(group As ServiceModelSectionGroup, name As String) As ChannelEndpointElement
            For Each element As ChannelEndpointElement In group.Client.Endpoints
                If element.Name = name Then Return element
            Next
            Throw New InvalidOperationException("No client endpoint named " & name & " in the configuration")
        End Function

        Private Shared Function CreateBinding(group As ServiceModelSectionGroup, element As ChannelEndpointElement) As Binding
            Dim bindings = group.Bindings(element.Binding)
            Dim binding As Binding = CType(Activator.CreateInstance(bindings.BindingType), Binding)
            For Each configured As IBindingConfigurationElement In bindings.ConfiguredBindings
                If configured.Name = element.BindingConfiguration Then configured.ApplyConfiguration(binding)
            Next
            Return binding
        End Function
    End Class

End Namespace

' Declares six empty data contracts, each giving DataContractSerializer the XML name and namespace
' under which that class is read and written. With no DataMember members, an instance serializes
' as an empty element, and child content in incoming XML is not kept.
Option Strict On
Option Explicit On

Namespace SARBrokerManager

    ' The tctypes data contracts that the service reference above uses and does not hold; no job
    ' of the library reads their members.

    <System.Runtime.Serialization.DataContractAttribute(Name:="lavoratoreCifrato", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>
    Public Class lavoratoreCifrato
    End Class

    ''' <summary>
    ''' The Name given matches the class name, so renaming the class would leave the XML name
    ''' unchanged.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="indirizzo", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>
    Public Class indirizzo
    End Class

    <System.Runtime.Serialization.DataContractAttribute(Name:="reperibilita", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>
    Public Class reperibilita
    End Class

    <System.Runtime.Serialization.DataContractAttribute(Name:="certificato", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>
    Public Class certificato
    End Class

    <System.Runtime.Serialization.DataContractAttribute(Name:="ricevutaOk", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>
    Public Class ricevutaOk
    End Class

    <System.Runtime.Serialization.DataContractAttribute(Name:="ricevutaNonOk", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>
    Public Class ricevutaNonOk
    End Class

End Namespace

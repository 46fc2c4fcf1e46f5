' Declares XmlSerializer-mapped classes for the ebXML registry's rim and rs namespaces, plus one
' gateway query type. The empty classes only give the serializer a type name and namespace, while
' the few with fields carry the values that go over the wire. XmlInclude attributes let a listed
' derived type stand where its base is declared. Option Strict Off allows late binding and
' implicit narrowing conversions in this file.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace DocumentRegistryManager

    ' The rim, rs, lcm, query and gateway types that the service reference above uses and does not hold,
    ' with the members that the library reads or sets.

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class InternationalStringType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class VersionInfoType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class PostalAddressType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class TelephoneNumberType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class EmailAddressType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class PersonNameType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class ObjectRefListType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class QueryExpressionType
    End Class

    ''' <summary>
    ''' Without this XmlInclude, XmlSerializer throws when a NotifyActionType instance is serialized
    ''' in place of an ActionType, because it does not discover derived types by itself.
    ''' </summary>
    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0"),
     XmlIncludeAttribute(GetType(NotifyActionType))>
    Public Class ActionType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class NotifyActionType
        Inherits ActionType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class ObjectRefType
        Inherits IdentifiableType
    End Class

    ''' <summary>
    ''' The class is named SlotType1, but XmlType reads and writes it as SlotType, so renaming the
    ''' class leaves the XML unchanged. name goes out as an attribute and the value list as a child
    ''' element.
    ''' </summary>
    <System.SerializableAttribute(), XmlTypeAttribute("SlotType", [Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class SlotType1
        <XmlElementAttribute(Order:=0)> Public ValueList As ValueListType
        <XmlAttributeAttribute()> Public name As String
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>
    Public Class ValueListType
        ''' <summary>
        ''' Naming the array element Value makes each string its own Value element directly inside
        ''' ValueList, with no wrapping array element; an array left as Nothing writes no Value
        ''' elements.
        ''' </summary>
        <XmlElementAttribute("Value")> Public Value() As String
    End Class

    ''' <summary>
    ''' As with ActionType, this lets a SubmitObjectsRequest stand where a RegistryRequestType is
    ''' declared; the response type below does the same for AdhocQueryResponse.
    ''' </summary>
    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rs:3.0"),
     XmlIncludeAttribute(GetType(SubmitObjectsRequest))>
    Public Class RegistryRequestType
        Inherits IdentifiableType
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rs:3.0"),
     XmlIncludeAttribute(GetType(AdhocQueryResponse))>
    Public Class RegistryResponseType
        Inherits IdentifiableType
        ''' <summary>
        ''' DataType anyURI only sets the XSD type; the value stays a string, written as an
        ''' attribute and left out when Nothing.
        ''' </summary>
        <XmlAttributeAttribute(DataType:="anyURI")> Public status As String
    End Class

    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="urn:medir:gateway:documentRegistry:types:1.0")>
    Public Class QueryRequestType
        ''' <summary>
        ''' The Order numbers fix the element sequence 0 to 5 regardless of member order in the
        ''' class. XmlSerializer requires an Order on every element member once one has it, so a new
        ''' element needs one too.
        ''' </summary>
        <XmlElementAttribute(Order:=0)> Public PatientID As String
        <XmlElementAttribute(Order:=1)> Public AuthorID As String
        ''' <summary>
        ''' Each array item becomes its own StatusCode element, and the same holds for DocumentType
        ''' below; an array left as Nothing writes none.
        ''' </summary>
        <XmlElementAttribute("StatusCode", Order:=2)> Public StatusCode() As String
        <XmlElementAttribute("DocumentType", Order:=3)> Public DocumentType() As String
        <XmlElementAttribute(Order:=4)> Public RegistrationDataFrom As Date
        ''' <summary>
        ''' By the XmlSerializer Specified convention, RegistrationDataFrom is written only when
        ''' this is True, since a Date cannot be Nothing. It defaults to False, so a date set
        ''' without it is dropped; the same holds for RegistrationDataEnd.
        ''' </summary>
        <XmlIgnoreAttribute()> Public RegistrationDataFromSpecified As Boolean
        <XmlElementAttribute(Order:=5)> Public RegistrationDataEnd As Date
        <XmlIgnoreAttribute()> Public RegistrationDataEndSpecified As Boolean
        ''' <summary>
        ''' maxResults is a string typed as XML integer, so leaving it Nothing omits the attribute,
        ''' which a numeric member could not do.
        ''' </summary>
        <XmlAttributeAttribute(DataType:="integer")> Public maxResults As String
    End Class

End Namespace

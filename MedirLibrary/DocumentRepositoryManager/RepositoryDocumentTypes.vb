' Holds the XML-serialized payloads for a document-repository exchange. One pair of types is a
' request carrying raw document bytes, answered with a DocumentID and RepositoryID. The other pair
' is a request carrying that same two-field shape, answered with document bytes. Each class
' declares its own PropertyChanged event. Every setter stores the value and then raises
' PropertyChanged with the property's name.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace DocumentRepositoryManager

    ''' <summary>
    ''' Serialized in the medir repository types namespace. It derives only from Object, so the
    ''' change event is declared here and not inherited.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:documentRepository:types:1.0")>  _
    Public Class ProvideDocumentRequestType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The getter returns this same array instance. Changing its elements alters the object
        ''' without raising PropertyChanged.
        ''' </summary>
        Private documentField() As Byte

        ''' <summary>
        ''' The bytes are written as base64 text inside a Document element. A Nothing value writes
        ''' no element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)>  _
        Public Property Document() As Byte()
            Get
                Return Me.documentField
            End Get
            Set
                Me.documentField = value
                ' Raised even when the same array is assigned again. Replacing the array is the
                ' only change that notifies listeners.
                Me.RaisePropertyChanged("Document")
            End Set
        End Property

        ''' <summary>
        ''' The Implements clause ties this event to INotifyPropertyChanged, so binding code can
        ''' subscribe through the interface.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters may run before anyone
        ''' subscribes.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Has the same single base64 Document shape as ProvideDocumentRequestType, but is a distinct
    ''' type for the reply direction.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:documentRepository:types:1.0")>  _
    Public Class RetrieveDocumentResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private documentField() As Byte

        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)>  _
        Public Property Document() As Byte()
            Get
                Return Me.documentField
            End Get
            Set
                Me.documentField = value
                Me.RaisePropertyChanged("Document")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Identifies the document to fetch by two strings that serialize in a fixed order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:documentRepository:types:1.0")>  _
    Public Class RetrieveDocumentRequestType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private documentIDField As String

        Private repositoryIDField As String

        ''' <summary>
        ''' Order 0 writes DocumentID first. Order 1 on RepositoryID makes it follow, matching the
        ''' sequence the schema expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property DocumentID() As String
            Get
                Return Me.documentIDField
            End Get
            Set
                Me.documentIDField = value
                Me.RaisePropertyChanged("DocumentID")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property RepositoryID() As String
            Get
                Return Me.repositoryIDField
            End Get
            Set
                Me.repositoryIDField = value
                Me.RaisePropertyChanged("RepositoryID")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Carries the same DocumentID and RepositoryID shape as RetrieveDocumentRequestType, in the
    ''' same element order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:documentRepository:types:1.0")>  _
    Public Class ProvideDocumentResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private documentIDField As String

        Private repositoryIDField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property DocumentID() As String
            Get
                Return Me.documentIDField
            End Get
            Set
                Me.documentIDField = value
                Me.RaisePropertyChanged("DocumentID")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property RepositoryID() As String
            Get
                Return Me.repositoryIDField
            End Get
            Set
                Me.repositoryIDField = value
                Me.RaisePropertyChanged("RepositoryID")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace

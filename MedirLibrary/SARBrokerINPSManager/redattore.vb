' Holds four code strings that serialize as child elements of an XML type in the namespace given
' on the class, and it notifies listeners of every change. Each property pairs a private backing
' field with a setter that stores the value first and then raises PropertyChanged with the
' property's own name.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace SARBrokerINPSManager
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class redattore
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private codiceFiscaleField As String
        
        Private codiceRegioneField As String
        
        Private codiceAslField As String
        
        Private codiceStrutturaField As String
        
        ''' <summary>
        ''' With the Unqualified form, the child elements are written without a namespace. Order
        ''' values 0 to 3 fix their sequence, and once one member uses Order, XmlSerializer requires
        ''' it on all of them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property codiceFiscale() As String
            Get
                Return Me.codiceFiscaleField
            End Get
            Set
                Me.codiceFiscaleField = value
                ' Raised after the field is stored, and even when the new value equals the old
                ' one, so listeners see an event on every assignment.
                Me.RaisePropertyChanged("codiceFiscale")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property codiceRegione() As String
            Get
                Return Me.codiceRegioneField
            End Get
            Set
                Me.codiceRegioneField = value
                Me.RaisePropertyChanged("codiceRegione")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property codiceAsl() As String
            Get
                Return Me.codiceAslField
            End Get
            Set
                Me.codiceAslField = value
                Me.RaisePropertyChanged("codiceAsl")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property codiceStruttura() As String
            Get
                Return Me.codiceStrutturaField
            End Get
            Set
                Me.codiceStrutturaField = value
                Me.RaisePropertyChanged("codiceStruttura")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so no null check is needed.
        ''' Protected lets subclasses raise the event for their own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace

Option Strict On
Option Explicit On

Imports System.Xml.Serialization

Namespace CME2
    
    ''' <summary>
    ''' The authorization code of a CCCharge: the code as element text, with its kind as the type
    ''' attribute (otherType names it when type is OTHER).
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Partial Public Class AuthorizationCodeType
        
        ''' <summary>
        ''' Backs the type attribute. An enum always holds a value, so the serializer writes the
        ''' attribute even when it was never set, using the enum's zero value.
        ''' </summary>
        Private typeField As AuthorizationCodeTypeType
        
        ''' <summary>
        ''' Backs otherType. While it is Nothing, the serializer leaves the attribute out.
        ''' </summary>
        Private otherTypeField As String
        
        ''' <summary>
        ''' Backs the element text. Nothing gives an empty element.
        ''' </summary>
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As AuthorizationCodeTypeType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property otherType() As String
            Get
                Return Me.otherTypeField
            End Get
            Set
                Me.otherTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText writes Value inside the element itself, not as a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One amount line inside CCCharge.IncludedAmounts: the amount as element text, with its kind
    ''' as the type attribute, for example &lt;IncludedAmount type="TIP1"&gt;2.50&lt;/IncludedAmount&gt;.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://VALRALIN/CME2/Generic/1.0/GenericTypes")>  _
    Partial Public Class IncludedAmountType
        
        ''' <summary>
        ''' Same rule as in AuthorizationCodeType: an unset type is still written, as the enum's
        ''' zero value.
        ''' </summary>
        Private typeField As IncludedAmountTypeType
        
        ''' <summary>
        ''' Left out of the XML while it is Nothing.
        ''' </summary>
        Private otherTypeField As String
        
        ''' <summary>
        ''' A Decimal, so it defaults to 0 and is written in invariant form, for example 2.5 as
        ''' "2.5" whatever the culture.
        ''' </summary>
        Private valueField As Decimal
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As IncludedAmountTypeType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property otherType() As String
            Get
                Return Me.otherTypeField
            End Get
            Set
                Me.otherTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The amount is the element's text, with no child element around it.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As Decimal
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
End Namespace

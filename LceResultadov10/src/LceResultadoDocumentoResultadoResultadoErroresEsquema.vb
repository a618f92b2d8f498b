' Models schema-validation errors as an outer block with a total count and a list of entries, each
' entry giving a line and a detail text. The outer class repeats the inner one as Error elements
' with no wrapper, and Errores holds at most one outer block through its Esquema property. Counts
' and line numbers are typed positiveInteger in the XML but held as strings, so no arithmetic or
' range check happens here.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Xml.Serialization

    '''<comentarios/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Class LceResultadoDocumentoResultadoResultadoErroresEsquema
    
    ''' <summary>
    ''' Kept apart from the Error array and never counted by the class: with three entries it reads
    ''' 3 only if the source wrote 3.
    ''' </summary>
    Private cantidadTotalField As String
    
    ''' <summary>
    ''' One entry per Error element, with no wrapper; Nothing writes no Error elements.
    ''' </summary>
    Private errorField() As LceResultadoDocumentoResultadoResultadoErroresEsquemaError
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property CantidadTotal() As String
        Get
            Return Me.cantidadTotalField
        End Get
        Set
            Me.cantidadTotalField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute("Error")>  _
    Public Property [Error]() As LceResultadoDocumentoResultadoResultadoErroresEsquemaError()
        Get
            Return Me.errorField
        End Get
        Set
            Me.errorField = value
        End Set
    End Property
End Class

'''<comentarios/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class LceResultadoDocumentoResultadoResultadoErroresEsquemaError
    
    ''' <summary>
    ''' Held as text and not parsed here, so a caller that sorts entries by line must convert it
    ''' first, or plain text ordering puts 10 before 9.
    ''' </summary>
    Private lineaField As String
    
    ''' <summary>
    ''' Free-text description for that line; Nothing omits the element.
    ''' </summary>
    Private detalleField As String
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property Linea() As String
        Get
            Return Me.lineaField
        End Get
        Set
            Me.lineaField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property Detalle() As String
        Get
            Return Me.detalleField
        End Get
        Set
            Me.detalleField = value
        End Set
    End Property
End Class

' Groups the outcome of processing: an overall state, an optional error breakdown and a list of
' per-document statistics. The serializer sets and reads the three properties directly, and none
' is derived from another, so a state and the presence of Errores are not kept consistent here.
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
Public Class LceResultadoDocumentoResultadoResultado

    ''' <summary>
    ''' Enum field, so it reads CORRECTO, the first member, when never assigned, and it is always
    ''' serialized.
    ''' </summary>
    Private estadoField As LceResultadoDocumentoResultadoResultadoEstado

    Private erroresField As LceResultadoDocumentoResultadoResultadoErrores

    ''' <summary>
    ''' Written as one Estadisticas wrapper holding a Documento child per entry; Nothing entries are
    ''' not written as nil elements because IsNullable is False.
    ''' </summary>
    Private estadisticasField() As LceResultadoDocumentoResultadoResultadoDocumento

    '''<comentarios/>

    Public Property Estado() As LceResultadoDocumentoResultadoResultadoEstado
        Get
            Return Me.estadoField
        End Get
        Set
            Me.estadoField = value
        End Set
    End Property

    '''<comentarios/>

    Public Property Errores() As LceResultadoDocumentoResultadoResultadoErrores
        Get
            Return Me.erroresField
        End Get
        Set
            Me.erroresField = value
        End Set
    End Property

    '''<comentarios/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Documento", IsNullable:=False)>
    Public Property Estadisticas() As LceResultadoDocumentoResultadoResultadoDocumento()
        Get
            Return Me.estadisticasField
        End Get
        Set
            Me.estadisticasField = value
        End Set
    End Property
End Class

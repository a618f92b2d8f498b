' Holds one record that is exchanged with a SOAP web service in the tempuri.org XML namespace, and
' XmlSerializer builds it from or writes it to XML through its public properties. Each property
' only reads or writes its own private backing field. The class therefore keeps no shared state,
' needs no call order and does no validation or conversion.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsSincronizar
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class SincronizarFolios
        Inherits Object
        
        ''' <summary>
        ''' If an element is absent from the XML, its Integer field stays 0, so a missing value
        ''' looks the same as a 0 that was sent.
        ''' </summary>
        Private tipoDoctoField As Integer
        
        ''' <summary>
        ''' XmlSerializer maps each public property to an element of the same name, so renaming a
        ''' property changes the XML it reads and writes.
        ''' </summary>
        Private folioInicioField As Integer
        
        Private folioTerminoField As Integer
        
        ''' <summary>
        ''' Nothing here checks that the start, end and available values form an ordered range; any
        ''' Integer, including negatives, is kept as received.
        ''' </summary>
        Private folioDisponibleField As Integer
        
        ''' <summary>
        ''' If an element is absent, its String field stays Nothing; otherwise the text is kept
        ''' verbatim without parsing.
        ''' </summary>
        Private cAFXMLField As String
        
        Private privateKeyField As String
        
        ''' <summary>
        ''' The status code is stored as received; no codes are defined or checked in this class.
        ''' </summary>
        Private estatusField As Integer
        
        Private msgEstatusField As String
        
        ''' <summary>
        ''' Both date fields are plain strings, so their format is whatever the XML holds and
        ''' callers must parse them.
        ''' </summary>
        Private cAF_Fecha_AutorizacionField As String
        
        Private cAF_Fecha_VencimientoField As String
        
        '''<remarks/>
        Public Property TipoDocto() As Integer
            Get
                Return Me.tipoDoctoField
            End Get
            Set
                ' Setters accept any value, including Nothing for strings, and silently replace
                ' the previous one.
                Me.tipoDoctoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FolioInicio() As Integer
            Get
                Return Me.folioInicioField
            End Get
            Set
                Me.folioInicioField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FolioTermino() As Integer
            Get
                Return Me.folioTerminoField
            End Get
            Set
                Me.folioTerminoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FolioDisponible() As Integer
            Get
                Return Me.folioDisponibleField
            End Get
            Set
                Me.folioDisponibleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CAFXML() As String
            Get
                Return Me.cAFXMLField
            End Get
            Set
                Me.cAFXMLField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PrivateKey() As String
            Get
                Return Me.privateKeyField
            End Get
            Set
                Me.privateKeyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Estatus() As Integer
            Get
                Return Me.estatusField
            End Get
            Set
                Me.estatusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MsgEstatus() As String
            Get
                Return Me.msgEstatusField
            End Get
            Set
                Me.msgEstatusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CAF_Fecha_Autorizacion() As String
            Get
                Return Me.cAF_Fecha_AutorizacionField
            End Get
            Set
                Me.cAF_Fecha_AutorizacionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CAF_Fecha_Vencimiento() As String
            Get
                Return Me.cAF_Fecha_VencimientoField
            End Get
            Set
                Me.cAF_Fecha_VencimientoField = value
            End Set
        End Property
    End Class
    
End Namespace

' Stores five string values, NroDocto, TipoDocto, Rut, IDLinea and CodNewProd, with no validation
' or logic of its own. Each value starts as Nothing and stays so until its property is set, so a
' reader must allow for Nothing as well as an empty string.
Imports Conection.Conexion
Imports clsValviria.clsValidador

Public Class DetalleCambioCod
    Private _NroDocto As String = Nothing
    Private _TipoDocto As String = Nothing
    Private _Rut As String = Nothing
    Private _IDLinea As String = Nothing
    Private _CodNewProd As String = Nothing

    Public Property NroDocto() As String
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As String)
            _NroDocto = Value
        End Set
    End Property
    Public Property TipoDocto() As String
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As String)
            _TipoDocto = Value
        End Set
    End Property
    Public Property Rut() As String
        Get
            Return _Rut
        End Get
        Set(ByVal Value As String)
            _Rut = Value
        End Set
    End Property
    Public Property IDLinea() As String
        Get
            Return _IDLinea
        End Get
        Set(ByVal Value As String)
            _IDLinea = Value
        End Set
    End Property
    Public Property CodNewProd() As String
        Get
            Return _CodNewProd
        End Get
        Set(ByVal Value As String)
            _CodNewProd = Value
        End Set
    End Property

    End Class

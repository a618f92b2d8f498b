' Keeps one delivery person's data in memory and moves it to and from the database through stored
' procedures. Buscar loads the first matching row into the fields. BuscarMasivo only fills
' dsRepartidor, and Llenar_cboRepartidorRadWeb binds that list to a combo box. Grabar validates
' the fields, packs them into XML and sends them to Fact_Actualizar_Repartidor, while Eliminar
' sends only the RUT. strConexion must be set first, failures land in msgError instead of being
' thrown, and Option Compare Text makes every string = in the file ignore case.
Option Compare Text

Imports System.Xml
Imports System.Data.OleDb
Imports clsValviria
Imports Telerik.Web.UI

Public Class Repartidor

    ''' <summary>
    ''' Each caller reads a different member of this object: RUT returns Rut_Con_Guion, RutSinDigito
    ''' and BuscarMasivo use RUT, and Buscar, the XML and Eliminar use Rut_Sin_Formato.
    ''' </summary>
    Dim _RUT As New clsValviria.RUT
    Public Property RUT() As String
        Get
            Return _RUT.Rut_Con_Guion
        End Get
        Set(ByVal value As String)
            ' Clear runs on every assignment before Toma_RUT, and any exception from Toma_RUT is
            ' replaced by one fixed message, so the original detail is lost to callers.
            _RUT.Clear()
            Dim sDV As String = ""
            Try
                _RUT.Toma_RUT(value)
            Catch ex As Exception
                Throw New Exception("Error durante validacion de RUT")
            End Try
        End Set
    End Property

    Public ReadOnly Property RutSinDigito() As String
        Get
            Return _RUT.RUT
        End Get
    End Property

    Dim _ID As Integer
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property

    Dim _Nombre As String
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property

    Dim _AliasRepartidor As String
    Public Property AliasRepartidor() As String
        Get
            Return _AliasRepartidor
        End Get
        Set(ByVal value As String)
            _AliasRepartidor = value
        End Set
    End Property

    Dim _Telefono As String
    Public Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal value As String)
            _Telefono = value
        End Set
    End Property

    Dim _Email As String
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property

    Dim _Vigencia As Boolean
    ''' <summary>
    ''' The property is a String over a Boolean field. Reading converts the Boolean to text, and
    ''' assigning converts text such as "True" or "False" back, so text that VB cannot turn into a
    ''' Boolean throws here.
    ''' </summary>
    Public Property Vigencia() As String
        Get
            Return _Vigencia
        End Get
        Set(ByVal value As String)
            _Vigencia = value
        End Set
    End Property

    Dim _Patente As String
    Public Property Patente() As String
        Get
            Return _Patente
        End Get
        Set(ByVal value As String)
            _Patente = value
        End Set
    End Property

    Dim _strConexion As String = Nothing
    ''' <summary>
    ''' Buscar, BuscarMasivo, Grabar and Eliminar each hand this value to Conection.Conexion, so it
    ''' must be set before calling them.
    ''' </summary>
    Public Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Dim _Error As String
    Dim _Conn As OleDb.OleDbConnection = Nothing
    Public dsRepartidor As DataSet = New DataSet
    ''' <summary>
    ''' These are the order, form and search-text arguments for Fact_Buscar_Repartidor. Only the
    ''' constructor and Llenar_cboRepartidorRadWeb set them, both times to "A", "A" and empty.
    ''' </summary>
    Dim _BOrden As String
    Dim _BForma As String
    Dim _BBuscarTXT As String
    Dim _Existe As Boolean = False

    ''' <summary>
    ''' Shared by Armar_XML_GrabacionListaPrecio and Eliminar. Each reloads it with LoadXml first,
    ''' which discards whatever the previous save or delete left in it.
    ''' </summary>
    Dim _docxml As XmlDocument = New XmlDocument

    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    Public Sub New()
        _BOrden = "A"
        _BForma = "A"
        _BBuscarTXT = ""
    End Sub

    ''' <summary>
    ''' Fills dsRepartidor with every row the procedure returns for _RUT.RUT and the three search
    ''' arguments, and sets Existe from the row count, but leaves the property fields untouched.
    ''' </summary>
    Sub BuscarMasivo()
        dsRepartidor.Clear()
        _Error = ""

        Try
            Dim conx As New Conection.Conexion
            conx.Str_Conexion = _strConexion
            _Conn = conx.AbrirConexion
            Dim da As New OleDbDataAdapter("Fact_Buscar_Repartidor @rut='" & _RUT.RUT & "', @Orden='" & _BOrden & "', @Forma='" & _BForma & "', @Buscar='" & _BBuscarTXT & "'", _Conn)
            dsRepartidor.Clear()
            da.Fill(dsRepartidor)

            If dsRepartidor.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            conx.CerrarConexion(_Conn)
            da.Dispose()
            ' Disposing the DataSet does not drop its tables, so Llenar_cboRepartidorRadWeb can
            ' still bind to them after this call.
            dsRepartidor.Dispose()
        Catch ex As Exception
            ' Any failure lands here, including a result with no tables when Tables(0) is read.
            ' The connection is then closed directly instead of through CerrarConexion.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same query as BuscarMasivo but keyed on Rut_Sin_Formato. On a hit the first row is
    ''' copied into the fields, so the object can be edited and saved again with Grabar.
    ''' </summary>
    Sub Buscar()
        dsRepartidor.Clear()
        _Error = ""

        Try
            Dim conx As New Conection.Conexion
            conx.Str_Conexion = _strConexion
            _Conn = conx.AbrirConexion
            Dim da As New OleDbDataAdapter("Fact_Buscar_Repartidor @RUT='" & _RUT.Rut_Sin_Formato & "', @Orden='" & _BOrden & "', @Forma='" & _BForma & "', @Buscar='" & _BBuscarTXT & "'", _Conn)
            dsRepartidor.Clear()
            da.Fill(dsRepartidor)

            If dsRepartidor.Tables(0).Rows.Count > 0 Then
                _Existe = True
                ' Concatenating with "" turns a null text column into "", so every field is
                ' filled.
                _ID = dsRepartidor.Tables(0).Rows(0).Item("REPA_ID")
                _RUT.Rut_Sin_Formato = dsRepartidor.Tables(0).Rows(0).Item("REPA_RUT")
                _Nombre = dsRepartidor.Tables(0).Rows(0).Item("REPA_NOMBRE") & ""
                _AliasRepartidor = dsRepartidor.Tables(0).Rows(0).Item("REPA_ALIAS") & ""
                _Telefono = dsRepartidor.Tables(0).Rows(0).Item("REPA_TELEFONO") & ""
                _Email = dsRepartidor.Tables(0).Rows(0).Item("REPA_EMAIL") & ""
                _Patente = dsRepartidor.Tables(0).Rows(0).Item("REPA_PATENTE") & ""
                ' Vigencia is true only when the column text equals "S". Under Option Compare Text
                ' "s" also matches, and a null becomes "" and so false.
                _Vigencia = IIf(dsRepartidor.Tables(0).Rows(0).Item("REPA_VIGENCIA") & "" = "S", True, False)
            Else
                _Existe = False
            End If
            conx.CerrarConexion(_Conn)
            da.Dispose()
            dsRepartidor.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

#Region " XML "
    ''' <summary>
    ''' Produces &lt;ENVIOSQL&gt;&lt;Repartidor .../&gt;&lt;/ENVIOSQL&gt; with one text attribute
    ''' per field, so _ID = 7 becomes XML_ID="7". Vigencia is written as "S" or "N", the letters
    ''' Buscar reads back.
    ''' </summary>
    Private Sub Armar_XML_GrabacionListaPrecio()
        Dim Cadena As String = ""
        Cadena = "<?xml version='1.0' encoding='iso-8859-1'?>"
        Cadena &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(Cadena)

        Dim Body As XmlElement
        Body = _docxml.CreateElement("Repartidor")

        Body.Attributes.Append(Agregar_Atributo("XML_ID", _ID))
        Body.Attributes.Append(Agregar_Atributo("XML_RUT", _RUT.Rut_Sin_Formato))
        Body.Attributes.Append(Agregar_Atributo("XML_NOMBRE", _Nombre))
        Body.Attributes.Append(Agregar_Atributo("XML_ALIAS", _AliasRepartidor))
        Body.Attributes.Append(Agregar_Atributo("XML_TELEFONO", _Telefono))
        Body.Attributes.Append(Agregar_Atributo("XML_EMAIL", _Email))
        Body.Attributes.Append(Agregar_Atributo("XML_PATENTE", _Patente))
        Body.Attributes.Append(Agregar_Atributo("XML_VIGENCIA", IIf(_Vigencia, "S", "N")))

        _docxml.DocumentElement.AppendChild(Body)
    End Sub

    ''' <summary>
    ''' The attribute is created by _docxml, so it can only be appended to elements of that same
    ''' document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim Atributo As XmlAttribute
        Atributo = _docxml.CreateAttribute(nombre)
        Atributo.Value = valor
        Agregar_Atributo = Atributo
    End Function
#End Region

#Region "MANTENCION"
    Sub Grabar()
        If Validar_Datos() = True Then
            Try
                Dim conx As New Conection.Conexion
                Armar_XML_GrabacionListaPrecio()
                ' InnerXml leaves single quotes in attribute values as they are, so each one is
                ' doubled to stay inside the quoted @xml literal. A value a'b is sent as a''b.
                conx.Execute("Fact_Actualizar_Repartidor", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                ' An error reported by Conexion becomes an exception, so it gets the same prefixed
                ' message as a thrown one. When validation fails nothing is sent and msgError
                ' holds the validation list.
                If conx.getError() <> "" Then Throw New Exception(conx.getError())

            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    Sub Eliminar()
        ' Deleting needs only the RUT. A zero RUT stops before any database call, and msgError is
        ' cleared first.
        _Error = ""
        If _RUT.RUT = 0 Then
            _Error = "Debe ingresar RUT."
            Exit Sub
        End If
        Try
            Dim conx As New Conection.Conexion
            Dim Cadena As String = ""
            Cadena = "<?xml version='1.0' encoding='iso-8859-1'?>"
            Cadena &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(Cadena)
            Dim Body As XmlElement
            Body = _docxml.CreateElement("Repartidor")

            Body.Attributes.Append(Agregar_Atributo("XML_RUT", _RUT.Rut_Sin_Formato))

            _docxml.DocumentElement.AppendChild(Body)

            conx.Execute("Fact_Elimina_Repartidor ", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If conx.getError() <> "" Then Throw New Exception(conx.getError())

        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Clears _Error and passes it with the RUT to ValidarRut, then appends one "- " line per
    ''' missing field. Returns true only if _Error is still empty, so any text left by ValidarRut
    ''' also blocks the save.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        _RUT.ValidarRut(_RUT.Rut_Con_Guion, _Error)

        If _Nombre = "" Then _Error &= "- Debe ingresar nombre del repartidor." & vbCrLf
        If _AliasRepartidor = "" Then _Error &= "- Debe ingresar el alias del repartidor." & vbCrLf
        If _Patente = "" Then _Error &= "- Debe ingresar la patente del vehiculo del repartidor." & vbCrLf

        ' Telefono is optional. The e-mail test only needs an "@" and a "." somewhere, in any
        ' order: "a@b" fails and "a.b@c" passes.
        If _Email = "" Then
            _Error &= "- Debe ingresar el e-mail." & vbCrLf
        Else
            If Not _Email.Contains("@") Or Not _Email.Contains(".") Then
                _Error &= "-  e-Mail con formato incorrecto." & vbCrLf
            End If
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Resets only the data fields. strConexion, msgError, Existe and the search arguments keep
    ''' their values.
    ''' </summary>
    Sub Limpiar()
        _RUT.Clear()
        _ID = 0
        _Nombre = ""
        _AliasRepartidor = ""
        _Telefono = ""
        _Email = ""
        _Patente = ""
        _Vigencia = False
    End Sub
    Sub Llenar_cboRepartidorRadWeb(ByRef cbo As RadComboBox, ByRef ds As DataSet, Optional ByVal Todos As String = "")

        dsRepartidor.Clear()
        Dim Todo As New RadComboBoxItem
        Todo.Text = ""

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            Me.BuscarMasivo()

            cbo.DataSource = dsRepartidor.Tables(0)
            cbo.DataTextField = "REPA_NOMBRE"
            cbo.DataValueField = "REPA_ID"
            cbo.DataBind()

        Catch

        Finally
            If Todos = "T" Then
                Todo.Text = "Todos"
                cbo.Items.Insert(0, Todo)
                cbo.Items(0).Value = 0
            Else
                Todo.Text = "-- vacio --"
                cbo.Items.Insert(0, Todo)
                cbo.Items(0).Value = 0
            End If
        End Try

    End Sub

#End Region

End Class

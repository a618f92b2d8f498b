Option Compare Text
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml
Imports System.Windows.Forms

Imports System.Web
Imports System.Web.UI.WebControls
Imports Conection

Public Class TipoDoctoPago

#Region "Declaracion de Variables"
    'variables globales
    Private _Codigo As Integer = 0
    Private _Descripcion As String = ""
    Private _Abrevia As String = ""

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Only Buscar and BuscarMasivo set this. When either throws, the catch leaves it at its
    ''' previous value, so check msgError before trusting it.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing

    ''' <summary>
    ''' Shared by both searches. Each call replaces it with the connection it just opened, and after
    ''' a failure the catch uses it to close that connection.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    'Crear DataSet
    Public dsTipoDoctoPago As New DataSet
    ''' <summary>
    ''' Reused by Genera_XML and Eliminar. LoadXml replaces the whole content, so each save or
    ''' delete sends only its own element.
    ''' </summary>
    Private _docxml As New System.Xml.XmlDocument 'documento xml
    Private StrXML As String

    Private docElemento As XmlElement 'elemento xml para el documento
    'Fin declaracion de variables

#End Region

#Region "Declaracion de propiedades"

    ''' <summary>
    ''' Set this before Buscar, BuscarMasivo, Grabar or Eliminar, because each of them hands it to
    ''' Conexion on every call.
    ''' </summary>
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal value As Integer)
            _Codigo = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property

    Public Property Abrevia() As String
        Get
            Return _Abrevia
        End Get
        Set(ByVal value As String)
            _Abrevia = value
        End Set
    End Property

    'Fin declaracion de propiedades
#End Region

#Region "buscar on line"

    Public Sub Buscar()


        'limpiar ds
        dsTipoDoctoPago.Clear()

        ' Cleared before the query so a message left over from an earlier call is not read as this
        ' call's failure.
        _Error = ""


        Try
            Dim cn As New Conexion
            cn.Str_Conexion = _strConexion
            _Conn = cn.AbrirConexion


            ' The code is concatenated without quotes: with _Codigo = 5 the command text is
            ' "Fact_Buscar_TiposDoctoPago @Codigo=5". Orden, Forma and BuscarTXT are not sent
            ' here.
            Dim cmdBuscar As New OleDbDataAdapter("Fact_Buscar_TiposDoctoPago " & _
                                                     "@Codigo=" & _Codigo, _Conn)

            ' Fill appends to rows already in the DataSet, which is why the method clears it
            ' first.
            cmdBuscar.Fill(dsTipoDoctoPago)

            If dsTipoDoctoPago.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read. A null Descripcion or Abreviacion becomes "", so
                ' after a hit neither field is Nothing.
                _Codigo = CInt(IIf(IsDBNull(dsTipoDoctoPago.Tables(0).Rows(0)("TDOP_Tipo_Documento")), "", dsTipoDoctoPago.Tables(0).Rows(0)("TDOP_Tipo_Documento")))
                _Descripcion = CStr(IIf(IsDBNull(dsTipoDoctoPago.Tables(0).Rows(0)("TDOP_Descripcion")), "", dsTipoDoctoPago.Tables(0).Rows(0)("TDOP_Descripcion")))
                _Abrevia = CStr(IIf(IsDBNull(dsTipoDoctoPago.Tables(0).Rows(0)("TDOP_Abreviacion")), "", dsTipoDoctoPago.Tables(0).Rows(0)("TDOP_Abreviacion")))

                _Existe = True
            Else
                _Existe = False
            End If
            ' Reached only on success. On an exception the catch closes _Conn directly instead.
            cn.CerrarConexion(_Conn)
            cmdBuscar.Dispose()
            dsTipoDoctoPago.Dispose()
        Catch ex As Exception
                _Error = ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
#End Region

#Region "Buscar Masivo"

    ''' <summary>
    ''' Lists payment document types ordered by Orden and Forma and filtered by BuscarTXT. The
    ''' DataSet and _Error are cleared first.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsTipoDoctoPago.Clear()
        _Error = ""


        Try
            Dim cn As New Conexion
            cn.Str_Conexion = _strConexion
            _Conn = cn.AbrirConexion


            ' Single quotes in each text value are doubled so the value stays one SQL literal: a
            ' BuscarTXT of it's is sent as @Buscar='it''s'. @Codigo is always 0 here.
            Dim cmdBuscar As New OleDbDataAdapter("Fact_Buscar_TiposDoctoPago  @Codigo=0, " & _
                                                         "@Orden='" & Replace(_BOrden, "'", "''") & "', " & _
                                                         "@Forma='" & Replace(_BForma, "'", "''") & "', " & _
                                                         "@Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)

            cmdBuscar.Fill(dsTipoDoctoPago)

            ' Existe means only that the list has rows. This method does not touch the
            ' single-record fields.
            If dsTipoDoctoPago.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cn.CerrarConexion(_Conn)
            cmdBuscar.Dispose()
            dsTipoDoctoPago.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub


#End Region

    ''' <summary>
    ''' valor is a String, so when callers pass _Codigo, VB converts the Integer implicitly; for
    ''' example, 12 becomes "12".
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim nuevoAtributo As XmlAttribute
        nuevoAtributo = _docxml.CreateAttribute(nombre)
        nuevoAtributo.Value = valor
        Return nuevoAtributo
    End Function

    ''' <summary>
    ''' Validar_Datos clears msgError and fills it on failure. After an invalid call, msgError lists
    ''' the problems and nothing is sent.
    ''' </summary>
    Public Sub Grabar()

        If Not Validar_Datos() Then
            Exit Sub
        End If
        'enviar datos

        Try
            Dim cn As New Conexion
            Genera_XML()
            ' The whole XML text is wrapped in one quoted literal. Apostrophes inside Descripcion
            ' or Abrevia are doubled so they do not close it.
            cn.Execute("Fact_Actualiza_TiposDoctoPago ", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            ' Errors reported by Conexion are rethrown so they reach the same catch as exceptions
            ' and get the same prefix in msgError.
            If cn.getError <> "" Then
                Throw New Exception(cn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try

    End Sub

    'funcion para generar el archivo XML
    Private Sub Genera_XML()
        StrXML = ""
        ' The ENVIOSQL root gets one TiposDocto child. With Codigo 3, Descripcion Cheque and
        ' Abrevia CH, that child carries Codigo="3", Descripcion="Cheque" and Abrevia="CH".
        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML += "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(StrXML)
        'elemento que estará dentro del elemento raíz
        docElemento = _docxml.CreateElement("TiposDocto")
        'agregamos los atributos a item
        docElemento.Attributes.Append(Agregar_Atributo("Codigo", _Codigo))
        docElemento.Attributes.Append(Agregar_Atributo("Descripcion", _Descripcion))
        docElemento.Attributes.Append(Agregar_Atributo("Abrevia", _Abrevia))
        'Ingresamos el elemento a docxml
        _docxml.DocumentElement.AppendChild(docElemento)
    End Sub

    'funcion para eliminar datos
    Public Sub Eliminar()

        ' A code of 0 counts as not entered. _Error is cleared on entry, so after a
        ' successful delete msgError is "".
        _Error = ""
        If _Codigo = 0 Then
            _Error = "Debe ingresar código de Tipo Docto Pago(campo numerico de digitos enteros)."
            Exit Sub
        End If

        Try
            Dim cn As New Conexion
            Dim StrXMLEliminar As String = ""
            StrXMLEliminar = "<?xml version='1.0' encoding='iso-8859-1'?>"
            StrXMLEliminar += "<ENVIOSQL></ENVIOSQL>"
            ' Builds the same envelope as Genera_XML but with only the Codigo attribute, so
            ' Descripcion and Abrevia play no part in a delete.
            _docxml.LoadXml(StrXMLEliminar)
            Dim Elemento As XmlElement
            'elemento que estará dentro del elemento raíz
            Elemento = _docxml.CreateElement("TiposDocto")
            'agregamos los atributos a item
            Elemento.Attributes.Append(Agregar_Atributo("Codigo", _Codigo))

            'Ingresamos el elemento a docxml
            _docxml.DocumentElement.AppendChild(Elemento)

            cn.Execute("Fact_Elimina_TiposDoctoPago", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            ' As in Grabar, a Conexion error becomes an exception so msgError gets the common
            ' prefix.
            If cn.getError <> "" Then
                Throw New Exception(cn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try

    End Sub


    'validar datos antes de grabar
    Private Function Validar_Datos() As Boolean
        ' Messages accumulate, each ending in vbCrLf, so several problems are reported together.
        ' The result is True only when no message was added.
        _Error = ""

        If Not IsNumeric(_Codigo) Then
            _Error = _Error & "- Debe ingresar un codigo numerico." & vbCrLf
        End If
        ' An empty description fails. VB string comparison treats Nothing as equal to "", so
        ' Nothing fails too.
        If _Descripcion = "" Then
            _Error = _Error & "- Debe ingresar la Descripción Documento de Pago" & vbCrLf

        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function


    'Llenar combo
    Public Sub Llenar_cboTipoDocto(ByRef cbo As DropDownList, Optional ByVal Todos As String = "")
        dsTipoDoctoPago.Clear()

        ' Shows descriptions and uses TDOP_Tipo_Documento as the values. The bare Catch discards
        ' any error, and the Finally still inserts the placeholder, so the list always has at
        ' least that one entry.
        Try

            'combo de tipos de Documento Pago
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()
            cbo.DataSource = dsTipoDoctoPago.Tables(0)
            cbo.DataTextField = "TDOP_Descripcion"
            cbo.DataValueField = "TDOP_Tipo_Documento"
            cbo.DataBind()

        Catch
        Finally

            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                cbo.Items(0).Value = ""
            Else

                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
        End Try

    End Sub


    'funcion para llenar combo desde winform
    Public Sub Llenar_cboTipoDoctoWinF(ByRef cbo As System.Windows.Forms.ComboBox, ByRef ds As DataSet, Optional ByVal Todos As String = "")
        dsTipoDoctoPago.Clear()
        Try
            ' DataSource is cleared first because a WinForms ComboBox does not allow Items to
            ' change while it is data bound.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            'combo de tipos de Documento Pago
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()

            ' The placeholder is a real DataTable row with code 0. Rows.Add puts it after the
            ' fetched rows, not at the top as the web filler does.
            Dim drFilaCombo As DataRow = dsTipoDoctoPago.Tables(0).NewRow()
            If Todos = "T" Then
                drFilaCombo.Item("TDOP_Descripcion") = "-- Todos --"
                drFilaCombo.Item("TDOP_Tipo_Documento") = 0
            Else
                drFilaCombo.Item("TDOP_Descripcion") = "-- vacio --"
                drFilaCombo.Item("TDOP_Tipo_Documento") = 0
            End If

            dsTipoDoctoPago.Tables(0).Rows.Add(drFilaCombo)

            ' The caller's ds now points at this instance's DataSet, so later searches on this
            ' instance clear and refill the data the caller holds.
            ds = dsTipoDoctoPago
            cbo.DataSource = ds.Tables(0)
            cbo.DisplayMember = "TDOP_Descripcion"
            cbo.ValueMember = "TDOP_Tipo_Documento"

        Catch ex As Exception

            ' Unlike the web filler, this method rethrows failures with a prefix instead of hiding
            ' them.
            Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
        End Try
    End Sub

End Class

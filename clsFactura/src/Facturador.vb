' Option Compare Text makes every string comparison here case-insensitive, so the "DET" and "SI"
' checks in the XML builder also match lowercase input. The class reads, saves and deletes one
' document through stored procedures. Callers set strConexion and the document keys, then call
' Buscar or BuscarMasivo to read, Grabar to save or Eliminar to delete. Results come back through
' the properties, Existe, msgError and the public dsFacturador DataSet. Saving and deleting build
' XML in the shared _docxml field and pass its text to a stored procedure as one quoted argument.
' Errors never reach the caller as exceptions; they are kept in msgError.
Option Compare Text

Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Conection
Imports System.Data
Imports System.Xml

Public Class Facturador

    ''' <summary>
    ''' Document number and type are the record key. Buscar needs at least one of them nonzero,
    ''' Eliminar needs only the number, and Validar_Datos needs both.
    ''' </summary>
    Dim _NroDocto As Integer = 0
    Dim _TipoDocto As Integer = 0
    Dim _FechaEmision As String = ""
    Dim _RutEmisor As Integer = 0
    Dim _DigCli As String = ""
    Dim _SubTotal As Integer = 0
    Dim _Neto As Integer = 0
    Dim _Iva As Integer = 0
    Dim _ValExento As Integer = 0
    Dim _TotalFinal As Integer = 0
    Dim _RazSocial As String = ""
    Dim _DirEmisor As String = ""
    Dim _Ciudad As String = ""
    Dim _Comuna As String = ""
    Dim _Giro As String = ""
    Dim _Telefono As String = ""
    Dim _Linea As Integer = 0
    Dim _Descripcion As String = ""
    Dim _Cantidad As Integer = 0
    Dim _PrecUnit As Integer = 0
    Dim _MontDescto As Integer = 0
    Dim _PorcDescto As Integer = 0

    Dim _Total As Integer = 0
    Dim _Exento As String = ""

    ''' <summary>
    ''' Raw detail text. Buscar copies it from the _DetalleFacturador column, and
    ''' Armar_XML_GrabacionFacturador parses it. When it is Nothing, a save sends only the header
    ''' element.
    ''' </summary>
    Dim _StrRetornoDet As String = Nothing

    Dim _BOrden As String = "A"
    Dim _BForma As String = "A"

    ''' <summary>
    ''' Only the read methods set this flag, after a fill succeeds. If the query throws, or Buscar
    ''' returns early, the flag keeps the value from the previous call.
    ''' </summary>
    Dim _Existe As Boolean = False
    ''' <summary>
    ''' Starts as Nothing. Every public method sets it to an empty string before working, so an
    ''' empty value after a call means no error was recorded.
    ''' </summary>
    Dim _Error As String = Nothing

    Dim _strConexion As String = Nothing
    ''' <summary>
    ''' The connection is kept in a field so the Catch blocks can still close it when the query
    ''' fails.
    ''' </summary>
    Dim _Conn As OleDbConnection = Nothing

    Public dsFacturador As New DataSet
    ''' <summary>
    ''' Grabar and Eliminar reuse this document. LoadXml replaces its whole content each time, so no
    ''' elements carry over from one call to the next.
    ''' </summary>
    Dim _docxml As New XmlDocument

    ''' <summary>
    ''' Must be set before any read, save or delete, because each of them passes it to Conexion.
    ''' </summary>
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal strCx As String)
            _strConexion = strCx
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Validar_Datos puts its messages on separate lines joined with vbCrLf. The Grabar and
    ''' Eliminar failure texts contain "&lt;BR&gt;" followed by the exception message.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property

#Region " PROPIEDADES "

    Public Property NroDocto() As Integer
        Get
            Return _NroDocto
        End Get
        Set(ByVal value As Integer)
            _NroDocto = value
        End Set
    End Property

    Public Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal value As Integer)
            _TipoDocto = value
        End Set
    End Property

    Public Property FechaEmision() As String
        Get
            Return _FechaEmision
        End Get
        Set(ByVal value As String)
            _FechaEmision = value
        End Set
    End Property

    ''' <summary>
    ''' Buscar fills this from CLTE_RUT. Saving sends it as XML_RutCliente, and Validar_Datos
    ''' rejects zero.
    ''' </summary>
    Public Property RutEmisor() As Integer
        Get
            Return _RutEmisor
        End Get
        Set(ByVal value As Integer)
            _RutEmisor = value
        End Set
    End Property

    Public Property DigCli() As String
        Get
            Return _DigCli
        End Get
        Set(ByVal value As String)
            _DigCli = value
        End Set
    End Property

    Public Property SubTotal() As Integer
        Get
            Return _SubTotal
        End Get
        Set(ByVal value As Integer)
            _SubTotal = value
        End Set
    End Property

    Public Property Neto() As Integer
        Get
            Return _Neto
        End Get
        Set(ByVal value As Integer)
            _Neto = value
        End Set
    End Property

    Public Property Iva() As Integer
        Get
            Return _Iva
        End Get
        Set(ByVal value As Integer)
            _Iva = value
        End Set
    End Property

    Public Property ValExento() As Integer
        Get
            Return _ValExento
        End Get
        Set(ByVal value As Integer)
            _ValExento = value
        End Set
    End Property

    Public Property TotalFinal() As Integer
        Get
            Return _TotalFinal
        End Get
        Set(ByVal value As Integer)
            _TotalFinal = value
        End Set
    End Property

#End Region

#Region " PROPIEDADES DETALLE "

    ''' <summary>
    ''' These detail properties hold the fields of a single detail entry, filled by Buscar. The save
    ''' path does not read them; it parses StrRetornoDet instead.
    ''' </summary>
    Public Property Linea() As Integer
        Get
            Return _Linea
        End Get
        Set(ByVal value As Integer)
            _Linea = value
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

    Public Property Cantidad() As Integer
        Get
            Return _Cantidad
        End Get
        Set(ByVal value As Integer)
            _Cantidad = value
        End Set
    End Property

    Public Property PrecUnit() As Integer
        Get
            Return _PrecUnit
        End Get
        Set(ByVal value As Integer)
            _PrecUnit = value
        End Set
    End Property

    Public Property MontDescto() As Integer
        Get
            Return _MontDescto
        End Get
        Set(ByVal value As Integer)
            _MontDescto = value
        End Set
    End Property

    Public Property PorcDescto() As Integer
        Get
            Return _PorcDescto
        End Get
        Set(ByVal value As Integer)
            _PorcDescto = value
        End Set
    End Property

    Public Property Total() As Integer
        Get
            Return _Total
        End Get
        Set(ByVal value As Integer)
            _Total = value
        End Set
    End Property

    Public Property Exento() As String
        Get
            Return _Exento
        End Get
        Set(ByVal value As String)
            _Exento = value
        End Set
    End Property


    ''' <summary>
    ''' The save path reads this as lines separated by Chr(13). Each line has fields separated by
    ''' "|", and a "DET" field is followed by eight values: line id, description, quantity, unit
    ''' price, discount amount, discount percent, total and exempt flag.
    ''' </summary>
    Public Property StrRetornoDet() As String
        Get
            Return _StrRetornoDet
        End Get
        Set(ByVal StrRetorn As String)
            _StrRetornoDet = StrRetorn
        End Set
    End Property

#End Region

#Region " PROPIEDADES AUXILIARES "

    Public Property RazSocial() As String
        Get
            Return _RazSocial
        End Get
        Set(ByVal value As String)
            _RazSocial = value
        End Set
    End Property
    Public Property DirEmisor() As String
        Get
            Return _DirEmisor
        End Get
        Set(ByVal value As String)
            _DirEmisor = value
        End Set
    End Property
    Public Property Ciudad() As String
        Get
            Return _Ciudad
        End Get
        Set(ByVal value As String)
            _Ciudad = value
        End Set
    End Property
    Public Property Comuna() As String
        Get
            Return _Comuna
        End Get
        Set(ByVal value As String)
            _Comuna = value
        End Set
    End Property
    Public Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property
    Public Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal value As String)
            _Telefono = value
        End Set
    End Property

#End Region

#Region " METODOS "
    Public Sub Buscar()

        ' Clearing the rows first means Tables(0) holds only the rows from this call's query.
        dsFacturador.Clear()

        ' The text fields are reset so that a miss or a failure does not leave the previous
        ' document's values. The numeric fields are not reset.
        _Error = ""
        _RazSocial = ""
        _DirEmisor = ""
        _Ciudad = ""
        _Comuna = ""
        _Giro = ""
        _Telefono = ""

        ' The call is rejected only when both keys are zero. A number with type 0 still runs the
        ' query.
        If _NroDocto = 0 And _TipoDocto = 0 Then
            _Error = "Debe ingresar el de Documento."
            Return
        End If

        Try
            Dim _Daodatos As OleDbDataAdapter
            Dim consql As String

            Dim cx As New Conexion
            cx.Str_Conexion = _strConexion
            _Conn = cx.AbrirConexion()

            ' The stored procedure call text is built with the type quoted and the number bare.
            ' For example, type 2 and number 150 give "Fact_Buscar_Facturador  @TipoDocto='2',
            ' @NroDocto=150".
            consql = "Fact_Buscar_Facturador " & _
                                        " @TipoDocto='" & Replace(_TipoDocto, "'", "''") & "'" & _
                                        ", @NroDocto=" & Replace(_NroDocto, "'", "''")

            _Daodatos = New OleDbDataAdapter(consql, _Conn)

            ' The connection is already open here, so Fill uses it and leaves it open; the
            ' explicit close below is still needed.
            _Daodatos.Fill(dsFacturador)

            ' Only the first returned row is used.
            If dsFacturador.Tables(0).Rows.Count > 0 Then

                ' Each value is converted implicitly. A DBNull in any of these columns throws a
                ' cast exception, which is handled in the Catch block.
                _RutEmisor = dsFacturador.Tables(0).Rows(0).Item("CLTE_RUT")
                _DigCli = dsFacturador.Tables(0).Rows(0).Item("CLTE_DV")
                _RazSocial = dsFacturador.Tables(0).Rows(0).Item("CLTE_Razon_Social")
                _DirEmisor = dsFacturador.Tables(0).Rows(0).Item("CLTE_Direccion")
                _Ciudad = dsFacturador.Tables(0).Rows(0).Item("CLTE_Ciudad")
                _Comuna = dsFacturador.Tables(0).Rows(0).Item("CLTE_Comuna")
                _Giro = dsFacturador.Tables(0).Rows(0).Item("CLTE_Giro")
                _Telefono = dsFacturador.Tables(0).Rows(0).Item("CLTE_Telefono")
                ' The detail fields are taken from positions 3 to 10 of the whole string split on
                ' "|". A string with fewer than 11 fields throws an index exception, which the
                ' Catch block handles.
                _Linea = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(3)
                _Descripcion = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(4)
                _Cantidad = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(5)
                _PrecUnit = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(6)
                _MontDescto = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(7)
                _PorcDescto = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(8)
                _Total = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(9)
                _Exento = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador").ToString.Split("|")(10)

                ' The complete string is kept so that Grabar can send back every detail line, not
                ' just the fields mapped above.
                _StrRetornoDet = dsFacturador.Tables(0).Rows(0).Item("_DetalleFacturador")

                _Existe = True
            Else
                _Existe = False
            End If

            '/*** CERRAR CONEXION ***/
            cx.CerrarConexion(_Conn)
            _Daodatos.Dispose()
            dsFacturador.Dispose()

        Catch ex As Exception

            ' The error is both stored and shown in a message box, and it is not rethrown. The
            ' connection is closed directly here because CerrarConexion may not have been reached.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
            MsgBox(_Error, MsgBoxStyle.Critical, "ERROR")

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same query without checking the keys and without mapping any fields. Callers read
    ''' all rows from dsFacturador and use Existe to see whether any came back.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsFacturador.Clear()
        _Error = ""
        Try
            Dim _Daodatos As OleDbDataAdapter
            Dim consql As String
            Dim cx As New Conexion
            cx.Str_Conexion = _strConexion
            _Conn = cx.AbrirConexion()

            consql = "Fact_Buscar_Facturador " & _
                                        " @TipoDocto='" & Replace(_TipoDocto, "'", "''") & "'" & _
                                        ", @NroDocto=" & Replace(_NroDocto, "'", "''")

            _Daodatos = New OleDbDataAdapter(consql, _Conn)
            dsFacturador.Clear()
            _Daodatos.Fill(dsFacturador)
            If dsFacturador.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            '/*** CERRAR CONEXION ***/
            cx.CerrarConexion(_Conn)
            _Daodatos.Dispose()
            dsFacturador.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
            MsgBox(_Error, MsgBoxStyle.Critical, "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' When validation fails, msgError holds the reasons and nothing is sent to the database.
    ''' </summary>
    Public Sub Grabar()

        ' ------------------------------------------------------------------------------------------------------
        ' VALIDAR DATOS
        ' ------------------------------------------------------------------------------------------------------
        If Not Validar_Datos() Then
            Exit Sub
        End If

        ' ------------------------------------------------------------------------------------------------------
        ' GRABAR DOCUMENTO
        ' ------------------------------------------------------------------------------------------------------
        Try

            Dim cn As New Conexion
            Dim xsql As String

            '+++ XML +++
            xsql = "<?xml version='1.0'?>"
            xsql = xsql & "<ENVIOSQL></ENVIOSQL>"
            ' LoadXml resets the document to an empty ENVIOSQL root. The builder then appends its
            ' elements to that root.
            _docxml.LoadXml(xsql)
            Armar_XML_GrabacionFacturador()

            '+++ EJECUTAR SP +++
            cn.Execute("Fact_Actualiza_Facturador", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            ' Conexion reports failure through a non-empty getError. Turning it into an exception
            ' routes it to the same Catch block as other failures.
            If cn.getError <> "" Then Throw New Exception(cn.getError)

        Catch ex As Exception

            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message

        End Try

    End Sub

    Public Sub Eliminar()

        _Error = ""

        ' Only the number is checked here, so a type of 0 is sent as it is.
        If _NroDocto = 0 Then
            _Error = "Debe Ingresar el Nro de Documento"
            Return
        End If

        Try

            Dim cn As New Conexion
            Dim xsql As String

            '+++ XML +++
            xsql = "<?xml version='1.0'?>"
            xsql = xsql & "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(xsql)
            Armar_XML_EliminacionFacturador()

            '+++ EJECUTAR SP +++
            cn.Execute("Fact_Elimina_Facturador", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If cn.getError <> "" Then Throw New Exception(cn.getError)

        Catch ex As Exception

            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message

        End Try

    End Sub

#End Region

#Region " XML PRIVADAS "

    ''' <summary>
    ''' Appends one header element, then one detail element for each "DET" marker found in
    ''' StrRetornoDet. Both the header and the detail elements carry the document number and type.
    ''' </summary>
    Private Sub Armar_XML_GrabacionFacturador()

        Dim xe As XmlElement
        Dim i As Integer = 0
        Dim xCantCols As Integer = 0
        Dim xpos As Integer = 0

        ' Cabecera
        xe = _docxml.CreateElement("CreacionCabeceraDocto")
        xe.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        xe.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        xe.Attributes.Append(Agregar_Atributo("XML_FechaEmision", _FechaEmision))
        xe.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutEmisor))
        xe.Attributes.Append(Agregar_Atributo("XML_DigCli", _DigCli))
        xe.Attributes.Append(Agregar_Atributo("XML_SubTotal", Replace(_SubTotal, ",", ".")))
        xe.Attributes.Append(Agregar_Atributo("XML_Neto", Replace(_Neto, ",", ".")))
        xe.Attributes.Append(Agregar_Atributo("XML_Iva", Replace(_Iva, ",", ".")))
        xe.Attributes.Append(Agregar_Atributo("XML_ValExento", Replace(_ValExento, ",", ".")))
        xe.Attributes.Append(Agregar_Atributo("XML_TotalFinal", Replace(_TotalFinal, ",", ".")))
        _docxml.DocumentElement.AppendChild(xe)


        ' Detalle
        If Not IsNothing(_StrRetornoDet) Then
            Dim ArrTablas As String()
            ArrTablas = _StrRetornoDet.Split(Chr(13))

            For Each tq As String In ArrTablas
                xe = _docxml.CreateElement("CreacionDetalleDocto")
                Dim ArrColumnas As String()

                ArrColumnas = tq.Split("|")

                ' Lines without any "|" are skipped before their element is appended, so no empty
                ' detail elements are produced.
                If (tq.Split("|").Length - 1) = 0 Then
                    Continue For
                End If

                ' Every column is scanned for the marker, and the eight fields after it are read
                ' by offset. A marker with fewer than eight following fields throws an index
                ' exception, which Grabar's Catch block handles. For example,
                ' "DET|3|Caja|2|1500|100|0|2900|SI" gives IDLinea 3, Cantidad 2, PrecUnit 1500,
                ' MontDesc 100, Total 2900 and Exento S.
                For i = 0 To ((ArrColumnas.Length) - 1)
                    If ArrColumnas(i) = "DET" Then

                        xe.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
                        xe.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
                        xe.Attributes.Append(Agregar_Atributo("XML_IDLinea", ArrColumnas(i + 1)))
                        xe.Attributes.Append(Agregar_Atributo("XML_Descripcion", ArrColumnas(i + 2)))
                        xe.Attributes.Append(Agregar_Atributo("XML_Cantidad", Replace(ArrColumnas(i + 3), ",", ".")))
                        xe.Attributes.Append(Agregar_Atributo("XML_PrecUnit", Replace(ArrColumnas(i + 4), ",", ".")))
                        ' The discount amount has commas turned into periods, and then all periods
                        ' are removed. For example, "1.250" becomes "1250".
                        xe.Attributes.Append(Agregar_Atributo("XML_MontDesc", Replace(Replace(ArrColumnas(i + 5), ",", "."), ".", "")))
                        xe.Attributes.Append(Agregar_Atributo("XML_PorcDesc", Replace(ArrColumnas(i + 6), ",", ".")))
                        xe.Attributes.Append(Agregar_Atributo("XML_Total", Replace(ArrColumnas(i + 7), ",", ".")))
                        ' "SI" in any letter case maps to "S", and any other value maps to "N".
                        xe.Attributes.Append(Agregar_Atributo("XML_Exento", IIf(ArrColumnas(i + 8) = "SI", "S", "N")))

                        _docxml.DocumentElement.AppendChild(xe)

                    End If
                Next

            Next

        End If


    End Sub

    ''' <summary>
    ''' Builds a single element that holds only the two key attributes.
    ''' </summary>
    Private Sub Armar_XML_EliminacionFacturador()

        Dim xe As XmlElement
        Dim i As Integer = 0


        xe = _docxml.CreateElement("EliminacionDocto")
        xe.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        xe.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        _docxml.DocumentElement.AppendChild(xe)

    End Sub


#End Region

#Region " FUNCIONES PRIVADAS "

    ''' <summary>
    ''' Collects a message for every missing key instead of stopping at the first one. Grabar then
    ''' leaves those messages in msgError.
    ''' </summary>
    Private Function Validar_Datos() As Boolean


        _Error = ""

        If _NroDocto = 0 Then
            _Error &= "- Debe ingresar el Nro del Documento." & vbCrLf
        End If
        If _TipoDocto = 0 Then
            _Error &= "- Debe ingresar el Tipo del Documento." & vbCrLf
        End If
        If _RutEmisor = 0 Then
            _Error &= "- Debe ingresar el Rut del Emisor." & vbCrLf
        End If


        If _Error = "" Then Return True Else Return False

    End Function

    ''' <summary>
    ''' The attribute is created from _docxml because it can only be attached to elements of the
    ''' document that created it. Numeric arguments arrive already converted to strings through the
    ''' String parameter.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute

        Dim Atributo As XmlAttribute = _docxml.CreateAttribute(nombre)
        Atributo.Value = valor
        Return Atributo

    End Function

#End Region

End Class

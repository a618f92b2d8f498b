' Reads, lists, saves and deletes currency records through stored procedures, using an OleDb
' connection built from strConexion, which must be set before any call. Buscar and BuscarMasivo
' fill the public dsMoneda and set Existe, and Buscar also copies the first row into the fields.
' Llenar_cboMoneda binds the rows from BuscarMasivo to a drop-down list. Grabar and Eliminar
' instead build an XML message in the shared _docxml and pass it to Conexion.Execute. Failures are
' caught and reported through msgError rather than thrown, and Option Compare Text makes string
' comparisons case-insensitive.
Option Compare Text

Imports Conection.Conexion
Imports clsValviria.clsValidador
Imports Telerik
Imports Telerik.Web.UI

Public Class Monedas

        'Las entidad de Monedas
        Private _IdMoneda As String = Nothing
        Private _DescMoneda As String = Nothing
        Private _Abreviacion As String = Nothing
        Private _Vigencia As String = Nothing

        'Los datos de auditorias
        Private _Usuario As String = Nothing

        'Atributos que definen la busqueda
        Private _BOrden As String = "A"
        Private _BForma As String = "A"
        Private _BBuscarTXT As String = ""

        'Los permisos
        Private _Existe As Boolean = False

        'Atributos de la clase 
        Private _Error As String = Nothing
        ''' <summary>
        ''' Handed to Conexion by Buscar, BuscarMasivo, Grabar and Eliminar, so it must be assigned
        ''' before any of them runs.
        ''' </summary>
        Private _strConexion As String = Nothing
        ''' <summary>
        ''' Kept as a field so the Catch blocks of Buscar and BuscarMasivo can still close the
        ''' connection they opened.
        ''' </summary>
        Private _Conn As OleDb.OleDbConnection = Nothing

        'Nombre del valor de retorno
        Public dsMoneda As New DataSet

        'Atributos del documento
        Private _docxml As New Xml.XmlDocument

        '---------------------------------------------------------------
        'Las siguientes propiedades de conexion y auditoria son de lectura y escritura
        '---------------------------------------------------------------
        Public Property strConexion() As String
            Get
                Return _strConexion
            End Get
            Set(ByVal Value As String)
                _strConexion = Value
            End Set
        End Property
        Public Property Usuario() As String
            Get
                Return _Usuario
            End Get
            Set(ByVal Value As String)
                _Usuario = Value
            End Set
        End Property

        '---------------------------------------------------------------
        'Las siguientes propiedades solamente son de lectura
        '---------------------------------------------------------------
        'Propiedad de lectura que valida si la Moneda fue encontrada
        Public ReadOnly Property Existe() As Boolean
            Get
                ' True only after a search that returned at least one row. A search that throws
                ' leaves it at its previous value, and Grabar and Eliminar never change it.
                Return _Existe
            End Get
        End Property

        Public ReadOnly Property msgError() As String
            Get
                ' Each public operation clears it before working, Grabar doing so through
                ' Validar_Datos. After any call it is therefore empty on success and otherwise
                ' holds that call's message.
                Return _Error
            End Get
        End Property

        '---------------------------------------------------------------
        'Las siguientes propiedades son de lectura y escritura
        '---------------------------------------------------------------
        Public Property IdMoneda() As String
            Get
                Return _IdMoneda
            End Get
            Set(ByVal Value As String)
                _IdMoneda = Value
            End Set
        End Property

        Public Property DescMoneda() As String
            Get
                Return _DescMoneda
            End Get
            Set(ByVal Value As String)
                _DescMoneda = Value
            End Set
        End Property

        Public Property Abreviacion() As String
            Get
                Return _Abreviacion
            End Get
            Set(ByVal Value As String)
                _Abreviacion = Value
            End Set
        End Property

        Public Property Vigencia() As String
            Get
                Return _Vigencia
            End Get
            Set(ByVal Value As String)
                _Vigencia = Value
            End Set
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

        Public Sub Buscar()

            _Error = ""

            ' In Visual Basic an unset (Nothing) string also equals "", so a missing code is
            ' rejected here without touching the database.
            If _IdMoneda = "" Then
                _Error = "Debe ingresar el Código de la Moneda."
            Else
                Try
                    Dim objConec As New Conection.Conexion
                    Dim daMoneda As OleDb.OleDbDataAdapter
                    objConec.Str_Conexion = _strConexion
                    'realiza la conexion
                    _Conn = objConec.AbrirConexion()

                    ' The call text is built by concatenation with single quotes doubled, so a
                    ' code such as A'B is sent as @IDMoneda='A''B'.
                    daMoneda = New OleDb.OleDbDataAdapter("Fact_Buscar_Moneda @IDMoneda='" & Replace(_IdMoneda, "'", "''") & "'", _Conn)

                    ' Clearing first keeps rows from an earlier call out of Tables(0), since Fill
                    ' adds rows to the existing table instead of replacing it.
                    dsMoneda.Clear()

                    daMoneda.Fill(dsMoneda)

                    ' Only the first returned row is copied into the fields; any further rows
                    ' remain only in dsMoneda.
                    If dsMoneda.Tables(0).Rows.Count > 0 Then
                        _DescMoneda = dsMoneda.Tables(0).Rows(0).Item("DESCMONEDA")
                        _Abreviacion = dsMoneda.Tables(0).Rows(0).Item("MONE_ABREVIACION")
                        _Vigencia = dsMoneda.Tables(0).Rows(0).Item("ESTADO")

                        _Existe = True
                    Else

                        'No encontrado
                        _DescMoneda = ""
                        ' When nothing matches, DescMoneda is blanked and Vigencia is set to "SI",
                        ' while Abreviacion keeps whatever value it held before.
                        _Vigencia = "SI"

                        _Existe = False

                    End If

                    'cierra la conexion
                    objConec.CerrarConexion(_Conn)
                    daMoneda.Dispose()
                    ' Disposing the DataSet does not remove its tables, so callers can still read
                    ' the rows afterwards, as Llenar_cboMoneda does.
                    dsMoneda.Dispose()
                Catch ex As Exception
                    _Error = ex.Message
                    ' An exception skips the CerrarConexion call above, so the connection is
                    ' closed here whenever one was opened.
                    If _Conn IsNot Nothing Then _Conn.Close()
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Lists currencies using IdMoneda and the Orden, Forma and BuscarTXT fields. Unlike
        ''' Buscar, it does not require a code.
        ''' </summary>
        Public Sub BuscarMasivo()

            _Error = ""
            Try
                Dim objConec As New Conection.Conexion
                Dim daMoneda As OleDb.OleDbDataAdapter
                objConec.Str_Conexion = _strConexion
                'realiza la conexion
                _Conn = objConec.AbrirConexion()

                ' All four criteria are sent without checks. An unset code or search text becomes
                ' '' in the call text, because concatenating Nothing yields an empty string.
                daMoneda = New OleDb.OleDbDataAdapter("Fact_Buscar_Moneda @IDMoneda='" & Replace(_IdMoneda, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
                dsMoneda.Clear()
                daMoneda.Fill(dsMoneda)

                ' Only Existe is set here. The fields keep their previous values, and the listed
                ' rows are read from dsMoneda.
                If dsMoneda.Tables(0).Rows.Count > 0 Then

                    _Existe = True
                Else

                    _Existe = False

                End If

                'cierra la conexion
                objConec.CerrarConexion(_Conn)
                daMoneda.Dispose()
                dsMoneda.Dispose()
            Catch ex As Exception
                _Error = ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try

        End Sub
        ''' <summary>
        ''' Collects every missing-field message, one per line, instead of stopping at the first.
        ''' For example, with only the code set, _Error gets the description and abbreviation lines
        ''' and the result is False. Vigencia and Usuario are not checked.
        ''' </summary>
        Private Function Validar_Datos() As Boolean

            _Error = ""

            If _IdMoneda = "" Then
                _Error &= "- Debe ingresar el Código de la Moneda." & vbCrLf
            End If
            If _DescMoneda = "" Then
                _Error &= "- Debe ingresar la Descripción de la Moneda" & vbCrLf
            End If
            If _Abreviacion = "" Then
                _Error &= "- Debe ingresar la Abreviación de la Moneda" & vbCrLf
            End If
            If _Error = "" Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Attributes are created by _docxml itself, which is what allows them to be appended to
        ''' elements of that same document.
        ''' </summary>
        Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute

            Dim atributo As Xml.XmlAttribute

            atributo = _docxml.CreateAttribute(nombre)
            atributo.Value = valor

            Return atributo

        End Function

        Public Sub Grabar()

            ' Nothing is sent when validation fails, and msgError then holds the list built by
            ' Validar_Datos.
            If Validar_Datos() = True Then

                Try
                    Dim objConec As New Conection.Conexion

                    Genera_XML()
                    ' The whole XML text goes inside one quoted argument, so every single quote is
                    ' doubled, including those in the declaration: version='1.0' is sent as
                    ' version=''1.0''.
                    objConec.Execute("Fact_Actualiza_Moneda", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

                    ' Execute reports failure through getError instead of throwing. The message is
                    ' therefore rethrown so it reaches the Catch below and gets its prefix.
                    If objConec.getError <> "" Then
                        Throw New Exception(objConec.getError)
                    End If
                Catch ex As Exception
                    _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
                End Try
            End If


        End Sub

        ''' <summary>
        ''' Reloading the base text replaces whatever _docxml held. The document thus always
        ''' contains exactly one Moneda element under ENVIOSQL, carrying the five current values as
        ''' attributes.
        ''' </summary>
        Private Sub Genera_XML()

            Dim xmlLINEA As Xml.XmlElement

            Dim cadena As String = ""
            cadena = "<?xml version='1.0' encoding='iso-8859-1'?>"
            cadena &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(cadena)

            xmlLINEA = _docxml.CreateElement("Moneda")

            xmlLINEA.Attributes.Append(Agregar_Atributo("XML_IdMoneda", _IdMoneda))
            xmlLINEA.Attributes.Append(Agregar_Atributo("XML_DescMoneda", _DescMoneda))
            xmlLINEA.Attributes.Append(Agregar_Atributo("XML_Abreviacion", _Abreviacion))
            xmlLINEA.Attributes.Append(Agregar_Atributo("XML_Vigencia", _Vigencia))
            xmlLINEA.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

            _docxml.DocumentElement.AppendChild(xmlLINEA)

        End Sub

        Public Sub Eliminar()

            _Error = ""

            If _IdMoneda = "" Then
                _Error = "Debe ingresar el Código de la Moneda."
            Else
                Try
                    Dim objConec As New Conection.Conexion

                    Dim cadena As String = ""
                    cadena = "<?xml version='1.0' encoding='iso-8859-1'?>"
                    cadena &= "<ENVIOSQL></ENVIOSQL>"
                    ' Rebuilds _docxml the same way Genera_XML does, but with an EliminaMoneda
                    ' element that carries only the code and the user.
                    _docxml.LoadXml(cadena)


                    Dim xmlMoneda As Xml.XmlElement

                    xmlMoneda = _docxml.CreateElement("EliminaMoneda")
                    xmlMoneda.Attributes.Append(Agregar_Atributo("XML_IDMoneda", _IdMoneda))
                    xmlMoneda.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

                    _docxml.DocumentElement.AppendChild(xmlMoneda)

                    ' Failures come back through getError as in Grabar and are rethrown below, so
                    ' msgError gets the prefixed database message.
                    objConec.Execute("Fact_Elimina_Moneda", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

                    If objConec.getError <> "" Then
                        Throw New Exception(objConec.getError)
                    End If
                Catch ex As Exception
                    _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Resets the search options to "A", "A" and an empty text but keeps the current IdMoneda.
        ''' It then binds the listed rows, with MONE_ABREVIACION as the text and MONE_ID_MONEDA as
        ''' the value.
        ''' </summary>
        Public Sub Llenar_cboMoneda(ByRef cbo As System.Web.UI.WebControls.DropDownList)
            Try
                Me._BOrden = "A"
                Me._BForma = "A"
                Me._BBuscarTXT = ""
                Call Me.BuscarMasivo()
                cbo.DataSource = Me.dsMoneda.Tables(0)
                cbo.DataTextField = "MONE_ABREVIACION"
                cbo.DataValueField = "MONE_ID_MONEDA"
                cbo.DataBind()

            Catch ex As Exception

            Finally
                ' Runs even when the search or binding failed. BuscarMasivo catches its own
                ' errors, but a failed query can leave dsMoneda without tables, so Tables(0)
                ' throws and the empty Catch swallows it. Inserting after DataBind keeps the
                ' placeholder from being cleared by the binding.
                cbo.Items.Insert(0, "-- vacio --")
                ' The Integer 0 is converted to the string "0" as the placeholder's value.
                cbo.Items(0).Value() = 0

            End Try
        End Sub

    End Class

Imports System.Data
Imports System.Data.OleDb
Imports Conection.Conexion

''' <summary>
''' Each Actualiza_ method sends one XML document to one stored procedure on the database named by
''' strConexion. Failures always reach the caller as an exception whose message starts with the
''' entity name.
''' </summary>
Public Class DescargarTablas
    ''' <summary>
    ''' Starts False; callers can read it through Existe but cannot set it.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Starts as Nothing, and every Actualiza_ call reads it fresh, so assigning strConexion
    ''' between two calls sends the second call to the newly named database.
    ''' </summary>
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Created along with the instance, so it is not Nothing unless a caller assigns over it. As a
    ''' public field, any caller can replace or fill it.
    ''' </summary>
    Public dsDescargas As New DataSet

#Region "Propiedades"
    ''' <summary>
    ''' Set this before any Actualiza_ call. It is both given to the connection object and passed to
    ''' Execute on every call.
    ''' </summary>
    Public Property strConexion() As String
        Set(ByVal Value As String)
            ' This only stores the value and opens no connection. Any problem with the string can
            ' only surface during a later Actualiza_ call, inside that call's Try.
            _strConexion = Value
        End Set
        Get
            ' The property name is assigned as the return value, which gives back the stored
            ' string unchanged, including Nothing when it was never set.
            strConexion = _strConexion
        End Get
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            ' Returns the flag as held. With no setter, only code inside this class could change
            ' it.
            Existe = _Existe
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Sends product master data to Fact_Inserta_ProductosPOS. The other Actualiza_ methods repeat
    ''' this pattern and differ only in the procedure name and error text.
    ''' </summary>
    Public Sub Actualiza_Productos(ByVal xmldte As String)
        ' The Try wraps the object setup as well as Execute, so a failure while creating Conexion
        ' or assigning Str_Conexion is also reported with the Productos prefix.
        Try
            Dim _sql As String = ""
            ' A new Conexion is made on every call, so getError is read from this call's own
            ' object and not from one used by an earlier Actualiza_ call.
            Dim cnProd As New Conection.Conexion
            cnProd.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            ' The XML goes inside a single-quoted @xml literal, so each quote is doubled first,
            ' e.g. O'Brien is sent as O''Brien and arrives as O'Brien. This must happen exactly
            ' once, before concatenation. Nothing is sent the same as an empty string, which still
            ' calls the procedure with @xml=''.
            xmldte = Replace(xmldte, "'", "''")

            ' The command is plain text of the form "procedure @xml='...'", so the procedure name
            ' and the parameter name must match the database exactly.
            _sql = _sql & " Fact_Inserta_ProductosPOS "
            ' Worked example: the input <p c='A'/> becomes <p c=''A''/>, which gives the text "
            ' Fact_Inserta_ProductosPOS  @xml='<p c=''A''/>'". The two spaces between the name and
            ' the parameter are only whitespace.
            _sql = _sql & " @xml='" & xmldte & "'"

            ' Every Actualiza_ method passes the empty second argument and _strConexion as the
            ' third in the same way, so a change to the Execute signature must be made in all of
            ' them.
            cnProd.Execute(_sql, "", _strConexion)

            ' A non-empty getError is treated as a failed call and turned into an exception, so
            ' callers only need to catch exceptions.
            If cnProd.getError <> "" Then
                ' This is thrown inside the Try, so the Catch below wraps it again. A getError of
                ' "timeout" reaches the caller as "Error al actualizar Productos: timeout".
                Throw New Exception(cnProd.getError)
            End If
        Catch ex As Exception
            ' Only the message is carried over: the original exception type and stack trace are
            ' not kept.
            Throw New Exception("Error al actualizar Productos: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Actualiza_Productos, sent to Fact_Inserta_ClientesPOS. Each method runs its own
    ''' Execute, and nothing in this class undoes an earlier method's call when a later one fails.
    ''' </summary>
    Public Sub Actualiza_Clientes(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnClie As New Conection.Conexion
            cnClie.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            ' Unlike the other methods, this text has no leading space. The command is still
            ' "Fact_Inserta_ClientesPOS  @xml='...'", and the leading whitespace does not change
            ' how it is read.
            _sql = _sql & "Fact_Inserta_ClientesPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            ' Execute must run before getError is checked, because the check reads the outcome of
            ' this call.
            cnClie.Execute(_sql, "", _strConexion)

            If cnClie.getError <> "" Then
                Throw New Exception(cnClie.getError)
            End If
        Catch ex As Exception
            ' Anything raised above, including the rethrown getError text, leaves this method
            ' under the "Clientes" prefix.
            Throw New Exception("Error al actualizar Clientes: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Targets Fact_Inserta_DireccionesDespachoPOS. The method name is singular and the procedure
    ''' name plural, and only the procedure string reaches the database.
    ''' </summary>
    Public Sub Actualiza_Direccion_Despacho(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnDirD As New Conection.Conexion
            cnDirD.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_DireccionesDespachoPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnDirD.Execute(_sql, "", _strConexion)

            If cnDirD.getError <> "" Then
                Throw New Exception(cnDirD.getError)
            End If
        Catch ex As Exception
            ' The prefix keeps a space in "Direccion Despacho", which callers that match on
            ' message text must include.
            Throw New Exception("Error al actualizar Direccion Despacho: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' C and D are separate calls to separate procedures; this method sends only the part handled
    ''' by Fact_Inserta_C_Lista_PrecioPOS.
    ''' </summary>
    Public Sub Actualiza_ListaPreciosC(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnLista As New Conection.Conexion
            cnLista.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_C_Lista_PrecioPOS "
            ' Same shape as the other commands: the XML <l/> gives "
            ' Fact_Inserta_C_Lista_PrecioPOS  @xml='<l/>'".
            _sql = _sql & " @xml='" & xmldte & "'"

            cnLista.Execute(_sql, "", _strConexion)

            If cnLista.getError <> "" Then
                Throw New Exception(cnLista.getError)
            End If
        Catch ex As Exception
            ' This prefix has a space before the colon. That space is the only thing that tells a
            ' C failure ("Lista de Precio : x") from a D failure ("Lista de Precio: x") in the
            ' message text.
            Throw New Exception("Error al actualizar Lista de Precio : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends only the part handled by Fact_Inserta_D_Lista_PrecioPOS; the C part needs its own
    ''' call.
    ''' </summary>
    Public Sub Actualiza_ListaPreciosD(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnLista As New Conection.Conexion
            cnLista.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            ' Only the letter D in the procedure name separates this command from the one in
            ' Actualiza_ListaPreciosC.
            _sql = _sql & " Fact_Inserta_D_Lista_PrecioPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnLista.Execute(_sql, "", _strConexion)

            If cnLista.getError <> "" Then
                Throw New Exception(cnLista.getError)
            End If
        Catch ex As Exception
            ' There is no space before the colon here, unlike the prefix in the C method.
            Throw New Exception("Error al actualizar Lista de Precio: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends to Fact_Inserta_BancoPOS. The message prefix is the singular "Banco" while the method
    ''' name is plural.
    ''' </summary>
    Public Sub Actualiza_Bancos(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnBanco As New Conection.Conexion
            cnBanco.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_BancoPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnBanco.Execute(_sql, "", _strConexion)

            If cnBanco.getError <> "" Then
                Throw New Exception(cnBanco.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Banco: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the Fact_Factor_ prefix instead of Fact_Inserta_, as Actualiza_Combustibles also does.
    ''' </summary>
    Public Sub Actualiza_Referencias(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnRefer As New Conection.Conexion
            cnRefer.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            ' The procedure name is spelled Fact_Factor_RefernciaPOS, and that spelling is what
            ' gets sent to the database.
            _sql = _sql & " Fact_Factor_RefernciaPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnRefer.Execute(_sql, "", _strConexion)

            If cnRefer.getError <> "" Then
                Throw New Exception(cnRefer.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Referencias: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow with Fact_Factor_CombustiblePOS. The method name and message are plural, while the
    ''' procedure name is singular.
    ''' </summary>
    Public Sub Actualiza_Combustibles(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnComb As New Conection.Conexion
            cnComb.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Factor_CombustiblePOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnComb.Execute(_sql, "", _strConexion)

            If cnComb.getError <> "" Then
                Throw New Exception(cnComb.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Combustibles: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends to Fact_Inserta_UTMPOS with the "UTM" prefix. As in the other methods, the whole XML
    ''' goes in one command.
    ''' </summary>
    Public Sub Actualiza_UTM(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnUTM As New Conection.Conexion
            cnUTM.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_UTMPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnUTM.Execute(_sql, "", _strConexion)

            If cnUTM.getError <> "" Then
                Throw New Exception(cnUTM.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar UTM: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Targets Fact_Inserta_VendedorPOS, but the message prefix is the plural "Vendedores".
    ''' </summary>
    Public Sub Actualiza_Vendedores(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnVendedor As New Conection.Conexion
            cnVendedor.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_VendedorPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnVendedor.Execute(_sql, "", _strConexion)

            If cnVendedor.getError <> "" Then
                Throw New Exception(cnVendedor.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Vendedores: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Targets Fact_Inserta_Unidad_MedidaPOS. The message writes "Unidad de Medida" with spaces,
    ''' not the underscores used in the procedure name.
    ''' </summary>
    Public Sub Actualiza_Unidad_Medida(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnUn_Medida As New Conection.Conexion
            cnUn_Medida.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_Unidad_MedidaPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnUn_Medida.Execute(_sql, "", _strConexion)

            If cnUn_Medida.getError <> "" Then
                Throw New Exception(cnUn_Medida.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Unidad de Medida: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Region, Provincia, Ciudad, Pais and Comuna each have their own method and procedure. The
    ''' class imposes no order among them, so any order a caller needs must be kept by the caller.
    ''' </summary>
    Public Sub Actualiza_Region(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnRegion As New Conection.Conexion
            cnRegion.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_RegionPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnRegion.Execute(_sql, "", _strConexion)

            If cnRegion.getError <> "" Then
                Throw New Exception(cnRegion.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Region: " & ex.Message)
        End Try
    End Sub


    Public Sub Actualiza_Provincia(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnProvincia As New Conection.Conexion
            cnProvincia.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_ProvinciaPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnProvincia.Execute(_sql, "", _strConexion)

            If cnProvincia.getError <> "" Then
                Throw New Exception(cnProvincia.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Provincia: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The method name is singular, but both the procedure Fact_Inserta_CiudadesPOS and the message
    ''' prefix "Ciudades" are plural.
    ''' </summary>
    Public Sub Actualiza_Ciudad(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnCiu As New Conection.Conexion
            cnCiu.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_CiudadesPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnCiu.Execute(_sql, "", _strConexion)

            If cnCiu.getError <> "" Then
                Throw New Exception(cnCiu.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar Ciudades: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Targets Fact_Inserta_PaisPOS with the "Pais" prefix, written without an accent, so any
    ''' message matching must use that spelling.
    ''' </summary>
    Public Sub Actualiza_Pais(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnPais As New Conection.Conexion
            cnPais.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_PaisPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnPais.Execute(_sql, "", _strConexion)

            If cnPais.getError <> "" Then
                Throw New Exception(cnPais.getError)
            End If

        Catch ex As Exception
            Throw New Exception("Error al actualizar Pais: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The method and message say Imto, while the procedure sent is
    ''' Fact_Inserta_Impto_ProductosPOS. Only the procedure string has to match the database.
    ''' </summary>
    Public Sub Actualiza_Imto_Productos(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnImtoP As New Conection.Conexion
            cnImtoP.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_Impto_ProductosPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnImtoP.Execute(_sql, "", _strConexion)

            If cnImtoP.getError <> "" Then
                Throw New Exception(cnImtoP.getError)
            End If

        Catch ex As Exception
            ' Callers that match on message text must look for "Imto Productos", not the spelling
            ' used in the procedure name.
            Throw New Exception("Error al actualizar Imto Productos: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Targets Fact_Inserta_ComunaPOS with the "Comuna" prefix.
    ''' </summary>
    Public Sub Actualiza_Comuna(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnComuna As New Conection.Conexion
            cnComuna.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_ComunaPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnComuna.Execute(_sql, "", _strConexion)

            If cnComuna.getError <> "" Then
                Throw New Exception(cnComuna.getError)
            End If

        Catch ex As Exception
            Throw New Exception("Error al actualizar Comuna: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Targets Fact_Inserta_CobranzasPOS. The procedure name is plural, while the method and prefix
    ''' are singular.
    ''' </summary>
    Public Sub Actualiza_Cobranza(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            Dim cnCoba As New Conection.Conexion
            cnCoba.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            _sql = _sql & " Fact_Inserta_CobranzasPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnCoba.Execute(_sql, "", _strConexion)

            If cnCoba.getError <> "" Then
                Throw New Exception(cnCoba.getError)
            End If

        Catch ex As Exception
            Throw New Exception("Error al actualizar Cobranza: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other methods, this calls a POS_ procedure rather than a Fact_ one.
    ''' </summary>
    Public Sub Actualiza_Centro_Costo(ByVal xmldte As String)
        Try
            Dim _sql As String = ""
            ' Uses the same local name cnCoba as Actualiza_Cobranza. Locals belong to each method,
            ' so the two never share an object.
            Dim cnCoba As New Conection.Conexion
            cnCoba.Str_Conexion = _strConexion
            Dim cx As New Conection.Conexion

            xmldte = Replace(xmldte, "'", "''")

            ' Keeps the POS suffix that every other procedure name here has, which gives
            ' POS_Inserta_CCostoPOS.
            _sql = _sql & " POS_Inserta_CCostoPOS "
            _sql = _sql & " @xml='" & xmldte & "'"

            cnCoba.Execute(_sql, "", _strConexion)

            If cnCoba.getError <> "" Then
                Throw New Exception(cnCoba.getError)
            End If

        Catch ex As Exception
            ' The prefix "Centro de Costo" is written out, unlike the CCosto abbreviation in the
            ' procedure name, so callers that match on message text must use this form.
            Throw New Exception("Error al actualizar Centro de Costo: " & ex.Message)
        End Try
    End Sub


End Class

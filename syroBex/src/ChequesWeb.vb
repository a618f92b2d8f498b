' Reads and writes cheque data through stored procedures, passing DTOs as serialized XML strings
' and building other arguments into the command text. Single-record lookups deserialize the strXML
' column of the first row into dtoCheques. List searches leave their rows in _dsCheques for the
' caller. Every search clears _dsCheques first and resets Existe from the row count.
' Grabar_Deposito uses its own _dsCorr and returns the new deposit number in Corr_Deposito.
' strConexion must be set before any call.
#Region " Imports "
Imports System
Imports System.Xml
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
#End Region

Public Class ChequesWeb

#Region " Variables "
    Private _Existe As Boolean = False
    Private _Fecha As String
    Private _Cuenta As Integer
    Private _Corr_Deposito As Decimal
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public _dsCheques As New DataSet
    Public _dsCorr As New DataSet
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private _dtoCheques As New dtoCheque
    Private _dtoDeposito As New dtoDepositos
#End Region

#Region " Propiedades "
    Public Property Corr_Deposito() As Decimal
        Get
            Return Me._Corr_Deposito
        End Get
        Set(ByVal Value As Decimal)
            Me._Corr_Deposito = Value
        End Set
    End Property
    Public Property Fecha() As String
        Get
            Return Me._Fecha
        End Get
        Set(ByVal Value As String)
            Me._Fecha = Value
        End Set
    End Property
    Public Property Cuenta() As Integer
        Get
            Return Me._Cuenta
        End Get
        Set(ByVal Value As Integer)
            Me._Cuenta = Value
        End Set
    End Property
    Public Property dtoCheques() As dtoCheque
        Get
            Return _dtoCheques
        End Get
        Set(ByVal value As dtoCheque)
            _dtoCheques = value
        End Set
    End Property
    Public Property dtoDeposito() As dtoDepositos
        Get
            Return _dtoDeposito
        End Get
        Set(ByVal value As dtoDepositos)
            _dtoDeposito = value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return Me._strConexion
        End Get
        Set(ByVal Value As String)
            Me._strConexion = Value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return Me._Existe
        End Get
    End Property
#End Region

#Region " Metodos "
    ''' <summary>
    ''' The whole current dtoCheques is serialized and sent as the search criteria, so the caller
    ''' fills its fields before calling. On a hit, the DTO is replaced by the one read from the
    ''' strXML column.
    ''' </summary>
    Public Sub Buscar(Optional ByVal Vigencia As String = "")
        _dsCheques.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Conn.Str_Conexion = _strConexion

            _Conn = Conn.AbrirConexion
            Dim Cadena As String = Conection.Serializar.SerializeObjeto(Of dtoCheque)(_dtoCheques)
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_Cheques_POS  @xml='" & Replace(Cadena, "'", "''") & "'", _Conn)
            da.Fill(_dsCheques)

            ' Checking Tables.Count first turns a procedure that returns no result set into Existe
            ' = False rather than an index error.
            If _dsCheques.Tables.Count > 0 Then
                If _dsCheques.Tables(0).Rows.Count > 0 Then
                    _dtoCheques = New dtoCheque
                    ' The empty DTO created on the line above is replaced at once by the
                    ' deserialized object.
                    _dtoCheques = Conection.Serializar.DesSerializeObjeto(Of dtoCheque)(_dsCheques.Tables(0).Rows(0).Item("strXML"))

                    _Existe = True

                Else
                    _Existe = False
                End If
            Else
                _Existe = False
            End If

            ' On success the connection is closed through Conexion. The Catch closes _Conn
            ' directly and then rethrows with only the original message.
            Conn.CerrarConexion(_Conn)
            da.Dispose()
            _dsCheques.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works like Buscar, except that the only criterion is the ID string, with its quotes doubled.
    ''' The row read back replaces dtoCheques.
    ''' </summary>
    Public Sub Buscar_ID_Cheque(ByVal _ID As String)
        _dsCheques.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Conn.Str_Conexion = _strConexion

            _Conn = Conn.AbrirConexion
            Dim Cadena As String = Conection.Serializar.SerializeObjeto(Of dtoCheque)(_dtoCheques)
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_Cheques_ID_POS  @ID='" & Replace(_ID, "'", "''") & "'", _Conn)
            da.Fill(_dsCheques)

            If _dsCheques.Tables.Count > 0 Then
                If _dsCheques.Tables(0).Rows.Count > 0 Then
                    _dtoCheques = New dtoCheque
                    _dtoCheques = Conection.Serializar.DesSerializeObjeto(Of dtoCheque)(_dsCheques.Tables(0).Rows(0).Item("strXML"))

                    _Existe = True

                Else
                    _Existe = False
                End If
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            _dsCheques.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The criteria are the Cuenta and Fecha properties. Fecha is passed as text without
    ''' conversion, so it must already be in a form the procedure accepts. The rows stay in
    ''' _dsCheques, and dtoCheques is not changed.
    ''' </summary>
    Public Sub Buscar_para_Deposito()
        _dsCheques.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Conn.Str_Conexion = _strConexion

            _Conn = Conn.AbrirConexion
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_Cheques_para_Deposito  @CODCuenta=" & _Cuenta & ", @Fecha='" & Replace(_Fecha, "'", "''") & "'", _Conn)
            da.Fill(_dsCheques)

            If _dsCheques.Tables.Count > 0 Then
                If _dsCheques.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            _dsCheques.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Buscar_Cheques_Cliente(ByVal _RUT As Decimal, ByVal _FInicio As Date, ByVal _FFin As Date, ByVal _Estados As String)
        _dsCheques.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Conn.Str_Conexion = _strConexion

            _Conn = Conn.AbrirConexion
            ' The format "###0" writes RUT with no separators and no decimals, rounding, so
            ' 12345678.6 becomes 12345679. Both dates are written day first as dd/MM/yyyy. The
            ' server must read that order. Estados goes in as a single quoted string.
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_Cheques_Cliente  @RUT=" & Format(_RUT, "###0") & ", @FInicio='" & Format(_FInicio, "dd/MM/yyyy") & "', @FFin='" & Format(_FFin, "dd/MM/yyyy") & "', @Estados='" & Replace(_Estados, "'", "''") & "'", _Conn)
            da.Fill(_dsCheques)

            If _dsCheques.Tables.Count > 0 Then
                If _dsCheques.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            _dsCheques.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the current dtoCheques through the update procedure. Errors reported by getError
    ''' become an exception whose message starts with the HTML-formatted notice.
    ''' </summary>
    Public Sub Grabar()
        Try
            Dim cn As New Conection.Conexion
            Dim Cadena As String = Conection.Serializar.SerializeObjeto(Of dtoCheque)(_dtoCheques)
            cn.Execute("EVRETIX_Actualiza_Cheque_POS", "'" & Replace(Cadena, "'", "''") & "'", _strConexion)

            If cn.getError <> "" Then
                Throw New Exception(cn.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The procedure is run with Fill rather than Execute because it returns a row carrying the
    ''' deposit number. Using _dsCorr keeps the cheque rows in _dsCheques intact.
    ''' </summary>
    Public Sub Grabar_Deposito()
        _dsCorr.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Conn.Str_Conexion = _strConexion

            _Conn = Conn.AbrirConexion
            Dim Cadena As String = Conection.Serializar.SerializeObjeto(Of dtoDepositos)(_dtoDeposito)
            Dim da As New OleDbDataAdapter("EVRETIX_Actualiza_Cheque_Deposito_POS  @xml='" & Replace(Cadena, "'", "''") & "'", _Conn)
            da.Fill(_dsCorr)

            If _dsCorr.Tables.Count > 0 Then
                If _dsCorr.Tables(0).Rows.Count > 0 Then
                    ' When no row comes back, Corr_Deposito keeps its previous value. Existe is
                    ' then False, so callers should check it before reading the number.
                    _Corr_Deposito = _dsCorr.Tables(0).Rows(0).Item("CORR_DEPOSITO")
                    _Existe = True
                Else
                    _Existe = False
                End If
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            _dsCorr.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' RUT is passed here as quoted text, unlike Buscar_Cheques_Cliente, which formats a number.
    ''' The matching rows are left in _dsCheques.
    ''' </summary>
    Public Sub Buscar_Pendientes(ByVal rut As String)
        _dsCheques.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Conn.Str_Conexion = _strConexion

            _Conn = Conn.AbrirConexion
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_Cheques_Pendientes  @RUT='" & Replace(rut, "'", "''") & "'", _Conn)
            da.Fill(_dsCheques)

            If _dsCheques.Tables.Count > 0 Then
                If _dsCheques.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            _dsCheques.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The inner Catch adds the HTML-formatted notice. The outer Catch rethrows only that message,
    ''' so the caller gets the prefixed text once.
    ''' </summary>
    Public Sub Eliminar_Cheque_ID(ByVal _ID As String)
        Try
            Try
                Dim cn As New Conection.Conexion
                cn.Execute("EVRETIX_Elimina_Cheque_ID ", "'" & Replace(_ID, "'", "''") & "'", _strConexion)

                If cn.getError <> "" Then
                    Throw New Exception(cn.getError)
                End If
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class

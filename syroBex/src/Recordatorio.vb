' Callers set strConexion and ID, then call Buscar to load that reminder's text and date, or also
' set Texto, Fecha and Estado and call Grabar_Alarma to save it. Both methods open a connection
' through Conexion, run one procedure into _dsAlarma, and close the connection; on failure they
' rethrow with only the message.
Imports Conection
Imports System.Data.OleDb

''' <summary>
''' One reminder, identified by ID. It is read from and saved to the database through EVRETIX
''' procedures.
''' </summary>
Public Class Recordatorio
    Private _Existe As Boolean = False
    Private _ID As Decimal
    Private _Texto As String
    Private _Fecha As Date
    Private _Estado As String
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Buscar clears this before filling it; Grabar_Alarma fills it without clearing it first.
    ''' </summary>
    Public _dsAlarma As New DataSet

    Public Property ID() As Decimal
        Get
            Return _ID
        End Get
        Set(ByVal value As Decimal)
            _ID = value
        End Set
    End Property
    Public Property Texto() As String
        Get
            Return _Texto
        End Get
        Set(ByVal value As String)
            _Texto = value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return _Fecha
        End Get
        Set(ByVal value As Date)
            _Fecha = value
        End Set
    End Property
    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal value As String)
            _Estado = value
        End Set
    End Property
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
            Return Me._Existe
        End Get
    End Property

    ''' <summary>
    ''' Only RECO_DESCRIPCION and RECO_FECHA are read, and Estado is left as it was. On no match,
    ''' Texto and Fecha keep their previous values and Existe is False.
    ''' </summary>
    Public Sub Buscar(Optional ByVal Vigencia As String = "")
        Me._dsAlarma.Clear()
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = Me._strConexion
            Me._Conn = koneccion.AbrirConexion
            ' The Decimal ID is turned into text by implicit conversion, which follows the current
            ' culture, and is sent as a quoted literal.
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_Alarma_POS  @ID='" & Me._ID & "'", Me._Conn)
            da.Fill(Me._dsAlarma)

            ' Checking the table count first means a procedure that returns no result set gives
            ' Existe False instead of an index error.
            If Not Me._dsAlarma.Tables Is Nothing AndAlso Me._dsAlarma.Tables.Count > 0 Then
                If Me._dsAlarma.Tables(0).Rows.Count > 0 Then
                    Me._Texto = Me._dsAlarma.Tables(0).Rows(0)("RECO_DESCRIPCION")
                    Me._Fecha = Me._dsAlarma.Tables(0).Rows(0)("RECO_FECHA")

                    Me._Existe = True
                Else
                    Me._Existe = False
                End If
            Else
                Me._Existe = False
            End If


            koneccion.CerrarConexion(Me._Conn)
           
            da.Dispose()
            Me._dsAlarma.Dispose()
        Catch ex As Exception
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub
  
    Public Sub Grabar_Alarma()
        Dim ds As New DataSet
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = Me._strConexion
            Me._Conn = koneccion.AbrirConexion
            ' The ###0 format writes the ID without group separators or decimals. The date pattern
            ' puts the day first with a 24-hour clock, and the slash becomes the current culture's
            ' date separator.
            Dim da As New OleDbDataAdapter("EVRETIX_Actualiza_Alarma_POS  @ID=" & Format(Me._ID, "###0") & _
                                           ", @Texto='" & Replace(Me._Texto, "'", "''") & "'" & _
                                           ", @Fecha='" & Format(Me._Fecha, "dd/MM/yyyy HH:mm:ss") & "'" & _
                                           ", @Estado='" & Replace(Me._Estado, "'", "''") & "'", _
                                           Me._Conn)

            ' Fill runs the update procedure, and any rows it returns land in _dsAlarma.
            da.Fill(Me._dsAlarma)
            koneccion.CerrarConexion(Me._Conn)
            da.Dispose()
            Me._dsAlarma.Dispose()
        Catch ex As Exception
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class

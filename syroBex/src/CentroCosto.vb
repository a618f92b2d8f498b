' Fills a Windows Forms ComboBox from the POS_Buscar_CentroCosto procedure, showing
' CECO_DESCRIPCION and using CECO_ID as the value. The caller's DataSet receives the rows, so the
' bound table belongs to the caller. If loading fails, a one-row placeholder table is bound so
' that the combo still has an entry, and then the error is raised. strConexion must be set first.
#Region " Imports "
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
#End Region

Public Class CentroCosto

#Region " Variables "
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsClientes As New DataSet
#End Region

#Region " Propiedades "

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
    Public Sub Llenar_cboCCosto_cbo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim Conn As New Conection.Conexion
            Conn.Str_Conexion = strConexion()

            _Conn = Conn.AbrirConexion
            Try
                ' The DataSource must be cleared before Items.Clear, because Windows Forms rejects
                ' changes to Items while a data source is bound.
                cbo.DataSource = Nothing
                cbo.Items.Clear()

                ds.Clear()
                ' The command text is only the procedure name, with no parameters, so it always
                ' lists the full set.
                Dim da As New OleDbDataAdapter("POS_Buscar_CentroCosto", _Conn)
                da.Fill(ds)

                ' No sort is applied here, so the placeholder with ID 0 appears after the loaded
                ' rows.
                If AgregaVacio Then
                    Dim dr As DataRow = ds.Tables(0).NewRow()
                    dr("CECO_DESCRIPCION") = "-- vacio --"
                    dr("CECO_ID") = 0
                    ds.Tables(0).Rows.Add(dr)
                End If

                If (ds.Tables(0).Rows.Count > 0) Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "CECO_DESCRIPCION"
                    cbo.ValueMember = "CECO_ID"
                End If
            Catch ex As Exception
                ' After a failure the table may be missing or half-filled. It is rebuilt with two
                ' string columns, so here the ID 0 is stored as "0".
                ds.Tables.Clear()
                ds.Tables.Add()
                ds.Tables(0).Columns.Add("CECO_DESCRIPCION", GetType(String))
                ds.Tables(0).Columns.Add("CECO_ID", GetType(String))

                Dim dr As DataRow = ds.Tables(0).NewRow()
                dr("CECO_DESCRIPCION") = "-- vacio --"
                dr("CECO_ID") = 0
                ds.Tables(0).Rows.Add(dr)

                If (ds.Tables(0).Rows.Count > 0) Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "CECO_DESCRIPCION"
                    cbo.ValueMember = "CECO_ID"
                End If

                ' The exception is still thrown after the placeholder is bound. The caller sees
                ' the error while the combo stays usable.
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                ' The connection is closed before the outer Catch re-wraps the message.
                Conn.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
#End Region

End Class

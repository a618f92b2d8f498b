' Loads a company's parameters and imports purchase or sales book data from Excel workbooks.
' Buscar_Parametros needs strConexion and RutEmpresa set first; it fills dsParametros and sets
' Existe from whether any row came back. ImportarExel opens the workbook, looks for one of three
' known sheet names, and passes the open connection to the matching importer, which must finish
' before the Using block closes it. Option Compare Text makes every string comparison here,
' including the sheet-name and extension checks, ignore case.
Option Compare Text

Imports xsdLibroCV_v10
Imports System.Data.SqlClient

Partial Public Class LibrosCVTXT
#Region "Datos Miembros"
    Private _dsCAF As New DataSet
    Private _clsLibroDTE As New LibroCompraVenta
    Private _OperacionLibro As String = ""

    Private _STD_LIBRO_GENERADO As Integer
    Private _ClaveCertificado As String = ""
    Private _Certificado As String = ""
    Private _TpoDocto As String = ""
    Private _TpoDTE As String = ""
    Private _FolioInterno As Integer = 0
    Private _FolioSII As Integer = 0
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    Private _RutEmpresa As Long

    Private _TieneResumen As Boolean
    Private _TipoResumen As String = ""


    Public dsParametros As New DataSet
    Public dsLibros As New DataSet

    Private _Existe As Boolean = False

#End Region
    Private _SQL_Inserta_Doctos_Electronicos As String
    Private _SQL_Inserta_xmlDTE As String
    ''' <summary>
    ''' Read once when the object is created, from the current culture's currency format, so a later
    ''' culture change is not seen.
    ''' </summary>
    Private _SepDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Private _RUT As New clsValviria.RUT

#Region "Propiedades"
    Public WriteOnly Property ClaveCertificado() As String
        Set(ByVal value As String)
            _ClaveCertificado = value
        End Set
    End Property

    Public WriteOnly Property Certificado() As String
        Set(ByVal value As String)
            _Certificado = value
        End Set
    End Property

    Public WriteOnly Property STD_LIBRO_GENERADO() As Integer
        Set(ByVal value As Integer)
            _STD_LIBRO_GENERADO = value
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

    Public ReadOnly Property FolioInterno() As Integer
        Get
            Return _FolioInterno
        End Get
    End Property

    Public ReadOnly Property FolioSII() As Integer
        Get
            Return _FolioSII
        End Get
    End Property

    Public ReadOnly Property TipoDocto() As Integer
        Get
            ' An empty _TpoDTE gives 0; any other text must convert with CInt, so non-numeric text
            ' throws here.
            Return If(_TpoDTE = "", 0, CInt(_TpoDTE))
        End Get
    End Property

    Public Property RutEmpresa() As Long
        Get
            Return _RutEmpresa
        End Get
        Set(ByVal value As Long)
            _RutEmpresa = value
        End Set
    End Property

    Public Property OperacionLibro() As String
        Get
            Return _OperacionLibro
        End Get
        Set(ByVal value As String)
            _OperacionLibro = value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

#End Region
    '********************************************************************************************************************
    Public Sub Buscar_Parametros()
        Me.dsParametros.Clear()

        Try

            Dim cl As New Conection.Conexion
            cl.Str_Conexion = _strConexion
            _Conn = cl.AbrirConexion()
            '------------------------
            Dim cmd As String = "Fact_Buscar_Parametros_Empresa @RUT=" & _RutEmpresa

            Dim adp As New OleDb.OleDbDataAdapter(cmd, _Conn)
            Me.dsParametros.Clear()

            adp.Fill(Me.dsParametros)

            ' Assumes the procedure returns at least one result set; if it returns none, Tables(0)
            ' throws and control goes to the Catch.
            If Me.dsParametros.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            cl.CerrarConexion(_Conn)

            adp.Dispose()

            Me.dsParametros.Dispose()
        Catch ex As Exception
            ' Closes the connection opened above, then throws a new Exception carrying only the
            ' message, so the original exception type and stack trace are not passed on.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub

    '********************************************************************************************************************
    Public Function ImportarExel(ByVal _xlsArchivo As String, ByVal _sExt As String, ByVal _RutEmisor As String) As String
        'Intenta importar el listado de DTE desde Archivo MS_Excel creado a traves del Sistema

        Dim ConStr As OleDb.OleDbConnectionStringBuilder

        Dim _Archivo = _xlsArchivo

        Dim sMensaje As String = ""

        ConStr = New OleDb.OleDbConnectionStringBuilder With {.DataSource = _Archivo}

        ' Because of Option Compare Text, ".xlsx" and ".xls" also match. These extensions use the
        ' ACE provider and treat the first row as headers; any other extension uses Jet with
        ' HDR=No.
        If _sExt = ".XLSX" Or _sExt = ".XLS" Then
            ConStr.Provider = "Microsoft.ACE.OLEDB.12.0"
            ConStr.Add("Extended Properties", "Excel 12.0;HDR=Yes;")
        Else
            ConStr.Provider = "Microsoft.Jet.OLEDB.4.0"
            ConStr.Add("Extended Properties", "Excel 8.0;HDR=No;")
        End If


        Dim sheetName As String
        Dim SQL As String
        Dim DataSheet As DataTable
        Dim i As Int16


        Using Cnx As New OleDb.OleDbConnection With {.ConnectionString = ConStr.ConnectionString}

            Cnx.Open()

            ' The "TABLE" restriction returns worksheets and named ranges. Names with spaces come
            ' back quoted, for example 'Detalle Compras$', which is why apostrophes are stripped
            ' before comparing.
            DataSheet = Cnx.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables,
                                                        New Object() {Nothing, Nothing, Nothing, "TABLE"})

            sheetName = ""

            ' Each matching sheet overwrites sheetName, so if a workbook holds more than one
            ' recognized sheet, the one listed last in the schema table is used.
            For i = 0 To DataSheet.Rows.Count - 1
                If DataSheet.Rows(i)("Table_Name").ToString.Replace("'", "") = "Detalle Compras$" Or DataSheet.Rows(i)("Table_Name").ToString.Replace("'", "") = "Detalle Ventas$" Or DataSheet.Rows(i)("Table_Name").ToString.Replace("'", "") = "Detalle_Compras_OI$" Then

                    sheetName = DataSheet.Rows(i)("Table_Name").ToString.Replace("'", "")

                End If
            Next

            'Si existe la Hoja a procesar
            If sheetName = "Detalle Compras$" Then
                sMensaje = Importar_desde_Excel(_xlsArchivo, _sExt, _RutEmisor, Cnx)
            Else

                If sheetName = "Detalle_Compras_OI$" Then
                    sMensaje = Importar_desde_ExcelOI(_xlsArchivo, _sExt, _RutEmisor, Cnx)
                Else

                    If sheetName = "Detalle Ventas$" Then
                        sMensaje = Importar_desde_Excel_Ventas(_xlsArchivo, _sExt, _RutEmisor, Cnx)
                    Else
                        ' Thrown inside the Using block, so the workbook connection is still
                        ' disposed when no recognized sheet is found.
                        Throw New Exception("Libro no tiene el nombre adecuado para ser procesado.('Detalle Compras', 'Detalle_Compras_OI', 'Detalle Ventas'")
                    End If
                End If
            End If
        End Using

        ' Returns whatever message the chosen importer produced.
        Return sMensaje
    End Function

End Class

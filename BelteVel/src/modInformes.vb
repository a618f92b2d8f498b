Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The globals BelteVel reads beside DalbeLio's modGeneral: the signed-in user, the common report set-up and
''' the search boxes' filter text.
''' </summary>
Module modInformes

    ''' <summary>The user ControlAcceso signed in; saved with products, units and price lists.</summary>
    Public grl_usuario As String = ""

    ''' <summary>
    ''' Points a report at the company database and fills the company heading every report carries
    ''' (Razon_Social, Direccion, Ciudad_Pais, Giro). Conexionbd is split as the other report callers
    ''' split it: parts 4, 5, 1 and 2 are server, database, user and password.
    ''' </summary>
    Public Sub Cargar_Informes(ByVal rpt As ReportDocument)
        Dim partes() As String = _dtoEmpresa.Conexionbd.Split(";"c)
        rpt.DataSourceConnections(0).SetConnection(partes(4).Split("="c)(1), partes(5).Split("="c)(1), partes(1).Split("="c)(1), partes(2).Split("="c)(1))
        rpt.VerifyDatabase()
        rpt.SetParameterValue("Razon_Social", _dtoEmpresa.RazonSocial & "")
        rpt.SetParameterValue("Direccion", _dtoEmpresa.Direccion & "")
        rpt.SetParameterValue("Ciudad_Pais", _dtoEmpresa.DesCiudad & "")
        rpt.SetParameterValue("Giro", _dtoEmpresa.Giro & "")
    End Sub

    ''' <summary>
    ''' Typed text as a literal inside a RowFilter's LIKE '...': brackets make [, ], * and %
    ''' literal, and doubling ' keeps it inside the quoted string, so "50%" filters on "50[%]".
    ''' </summary>
    Public Function Filtro_Like(ByVal texto As String) As String
        Dim filtro As New System.Text.StringBuilder()
        For Each c As Char In texto
            Select Case c
                Case "["c, "]"c, "*"c, "%"c
                    filtro.Append("[").Append(c).Append("]")
                Case "'"c
                    filtro.Append("''")
                Case Else
                    filtro.Append(c)
            End Select
        Next
        Return filtro.ToString()
    End Function

End Module

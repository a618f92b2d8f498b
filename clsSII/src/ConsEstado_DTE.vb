' Asks the SII status web service about one electronic document and returns its parsed reply.
' Callers set the properties first and then call Consulta_Estado_DTE, which reads all the fields
' in one pass. It splits both RUTs through clsValviria.RUT, formats the date and the amount as
' text, and calls getEstDteAv with up to three attempts. It then deserializes the returned XML
' into clsDTOs.RESPUESTA. Nothing checks the properties, so any that were never set are sent with
' their type's default value.
Option Compare Text

Public Class ConsEstado_DTE

#Region "Declaraciones"

    Private _URL As String

    Private _RUTEmpresa As String

    Private _RUTReceptor As String
    Private _TipoDTE As Integer
    Private _Folio As Integer
    Private _FechaEmisiòn As Date

    Private _MontoDocto As Decimal

    Private _Firma As String

    Private _Token As String = ""

#End Region

#Region "Propiedades"

    Property Token() As String
        Get
            Return _Token
        End Get
        Set(ByVal vNewValue As String)
            _Token = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' URL WEB Service SII
    ''' </summary>
    Property URL() As String
        Get
            Return _URL
        End Get
        Set(ByVal vNewValue As String)
            _URL = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' RUT sin puntos y con guión. Ej: 11222333-4
    ''' </summary>
    Property RUTEmpresa() As String
        Get
            Return _RUTEmpresa
        End Get
        Set(ByVal vNewValue As String)
            _RUTEmpresa = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' RUT sin puntos y con guión. Ej: 11222333-4
    ''' </summary>
    Property RUTReceptor() As String
        Get
            Return _RUTReceptor
        End Get
        Set(ByVal vNewValue As String)
            _RUTReceptor = vNewValue
        End Set
    End Property


    Property TipoDTE() As Integer
        Get
            Return _TipoDTE
        End Get
        Set(ByVal vNewValue As Integer)
            _TipoDTE = vNewValue
        End Set
    End Property


    Property Folio() As Integer
        Get
            Return _Folio
        End Get
        Set(ByVal vNewValue As Integer)
            _Folio = vNewValue
        End Set
    End Property


    Property FechaEmisiòn() As Date
        Get
            Return _FechaEmisiòn
        End Get
        Set(ByVal vNewValue As Date)
            _FechaEmisiòn = vNewValue
        End Set
    End Property


    Property MontoDocto() As Decimal
        Get
            Return _MontoDocto
        End Get
        Set(ByVal vNewValue As Decimal)
            _MontoDocto = vNewValue
        End Set
    End Property


    Property Firma() As String
        Get
            Return _Firma
        End Get
        Set(ByVal vNewValue As String)
            _Firma = vNewValue
        End Set
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' The request is built from the property values as they are when this method runs. Any
    ''' failure, whether in RUT handling, the service call or deserialization, reaches the caller as
    ''' a new plain Exception that carries only the original message.
    ''' </summary>
    Public Function Consulta_Estado_DTE() As clsDTOs.RESPUESTA

        ''--Declaraciones
        Dim DatosRespCliente As clsDTOs.RESPUESTA
        Dim num_intentos As Integer
        Dim respuesta_xml As String = ""
        Dim RUTEmp As New clsValviria.RUT
        Dim RUTRec As New clsValviria.RUT

        ''--Instancia ws
        Dim ws As New clsSII.wsConsEstadoDTE.QueryEstDteAvService

        ''--Plancho parametros
        ws.Url = _URL

        ''--intento ejecutar
        Try


            RUTEmp.Rut_Con_Formato = _RUTEmpresa
            RUTRec.Rut_Con_Formato = _RUTReceptor

            ' The method makes up to three attempts with no pause between them. A successful call
            ' leaves the loop at once. Failures on the first and second attempts are discarded so
            ' that the next attempt runs.
            For num_intentos = 1 To 3

                ' The amount format has no digit grouping and up to four optional decimals. Under
                ' a culture that uses a comma as the decimal separator, the Replace forces a
                ' period: 1500.25 becomes "1500,25" and then "1500.25", while 1500 stays "1500".
                ' The date is sent as day-month-year joined by literal hyphens.
                Try
                    ''--Consumo web service              
                    respuesta_xml = ws.getEstDteAv(RUTEmp.RUT, RUTEmp.DV_Rut, RUTRec.RUT, RUTRec.DV_Rut, _TipoDTE, _Folio, Format(_FechaEmisiòn, "dd-MM-yyyy"), Format(_MontoDocto, "####0.####").ToString.Replace(",", "."), _Firma, _Token)


                    Exit For

                Catch ex As Exception

                    ' Only the third failure escapes the loop, so deserialization below runs only
                    ' after a successful call. The message is wrapped here and wrapped again by
                    ' the outer Catch.
                    If num_intentos = 3 Then

                        Throw New Exception(ex.Message)

                    End If

                End Try

            Next

            ''--deserializo la respuesta

            DatosRespCliente = Serializar.DesSerializeObjeto(Of clsDTOs.RESPUESTA)(respuesta_xml)

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

        ''--Devuelvo  
        Return DatosRespCliente
    End Function

#End Region

End Class

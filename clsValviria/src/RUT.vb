Imports System.Globalization

''' <summary>
''' A Chilean RUT: its number and check digit. Setting any of the text forms (with or without dots
''' and hyphen) reads the number and the digit from it, the digit being the last character; only
''' RutValidar and ValidarRut check the digit (modulo 11) and report through RutException.
''' </summary>
Public Class RUT
    Private _Rut As Long = 0
    Private _DV As String = ""
    Private _RutException As String = ""

    Public Property RUT() As Long
        Get
            Return _Rut
        End Get
        Set(ByVal value As Long)
            _Rut = value
        End Set
    End Property

    Public Property DV_Rut() As String
        Get
            Return _DV
        End Get
        Set(ByVal value As String)
            _DV = UCase(Trim(value))
        End Set
    End Property

    ''' <summary>12.345.678-5</summary>
    Public Property Rut_Con_Formato() As String
        Get
            If _Rut = 0 And _DV = "" Then Return ""
            Return _Rut.ToString("#,##0", CultureInfo.InvariantCulture).Replace(",", ".") & "-" & _DV
        End Get
        Set(ByVal value As String)
            Toma_RUT(value)
        End Set
    End Property

    Public Property RutConFormato() As String
        Get
            Return Rut_Con_Formato
        End Get
        Set(ByVal value As String)
            Toma_RUT(value)
        End Set
    End Property

    ''' <summary>123456785</summary>
    Public Property Rut_Sin_Formato() As String
        Get
            If _Rut = 0 And _DV = "" Then Return ""
            Return _Rut & _DV
        End Get
        Set(ByVal value As String)
            Toma_RUT(value)
        End Set
    End Property

    ''' <summary>12345678-5</summary>
    Public ReadOnly Property Rut_Con_Guion() As String
        Get
            If _Rut = 0 And _DV = "" Then Return ""
            Return _Rut & "-" & _DV
        End Get
    End Property

    Public ReadOnly Property RutConGuion() As String
        Get
            Return Rut_Con_Guion
        End Get
    End Property

    ''' <summary>
    ''' The message of the last RutValidar/ValidarRut that failed, "" when it passed.
    ''' </summary>
    Public ReadOnly Property RutException() As String
        Get
            Return _RutException
        End Get
    End Property

    Public Sub Clear()
        _Rut = 0
        _DV = ""
        _RutException = ""
    End Sub

    ''' <summary>
    ''' Reads the number and check digit from the text; throws when the number is not numeric.
    ''' An empty text clears the RUT.
    ''' </summary>
    Public Sub Toma_RUT(ByVal Rut As String)
        Dim texto As String = UCase(Replace(Replace(Replace(Trim(Rut & ""), ".", ""), "-", ""), " ", ""))
        If texto = "" Then
            _Rut = 0
            _DV = ""
            Exit Sub
        End If
        Dim numero As Long
        If texto.Length < 2 OrElse Not Long.TryParse(texto.Substring(0, texto.Length - 1), NumberStyles.None, CultureInfo.InvariantCulture, numero) Then
            Throw New System.Exception("R.U.T. mal ingresado: " & Rut)
        End If
        _Rut = numero
        _DV = texto.Substring(texto.Length - 1)
    End Sub

    ''' <summary>
    ''' Takes the RUT from the text and checks its digit. The number and digit are kept even when
    ''' the check fails.
    ''' </summary>
    Public Function RutValidar(ByVal Rut As String) As Boolean
        _RutException = ""
        Try
            Toma_RUT(Rut)
        Catch ex As Exception
            _RutException = "El R.U.T. " & Rut & " no es valido."
            Return False
        End Try
        If _Rut = 0 Then
            _RutException = "Debe ingresar el R.U.T."
        ElseIf _DV <> Digito_Verificador(_Rut) Then
            _RutException = "El digito verificador del R.U.T. " & Rut_Con_Formato & " no es correcto."
        End If
        Return _RutException = ""
    End Function

    ''' <summary>
    ''' As RutValidar, adding "- message" and a line break to Errores when the RUT is not valid.
    ''' </summary>
    Public Function ValidarRut(ByVal Rut As String, ByRef Errores As String) As Boolean
        If RutValidar(Rut) Then Return True
        Errores &= "- " & _RutException & vbCrLf
        Return False
    End Function

    ''' <summary>
    ''' Modulo 11: the digits from the right times 2, 3 ... 7, 2, 3 ...; 11 - (sum mod 11), where 11 is "0" and 10 is "K".
    ''' </summary>
    Public Shared Function Digito_Verificador(ByVal Numero As Long) As String
        Dim suma As Long = 0
        Dim factor As Integer = 2
        Do While Numero > 0
            suma += (Numero Mod 10) * factor
            Numero \= 10
            factor = If(factor = 7, 2, factor + 1)
        Loop
        Select Case 11 - (suma Mod 11)
            Case 11 : Return "0"
            Case 10 : Return "K"
            Case Else : Return CStr(11 - (suma Mod 11))
        End Select
    End Function
End Class

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class RUTTests
    <Fact>
    Public Sub RutValidar_FormatsAGoodRutAndRejectsAWrongCheckDigit()
        Dim r As New clsValviria.RUT
        ' Check-digit example: the digits of 12345678 read from the right, times 2,3,4,5,6,7,2,3,
        ' sum to 138. 138 mod 11 is 6, and 11 − 6 gives 5.
        Assert.True(r.RutValidar("12345678-5"))
        ' The same instance is reused below, so RutException must be empty after a valid RUT and
        ' filled after an invalid one.
        Assert.Equal("", r.RutException)
        Assert.Equal("12.345.678-5", r.Rut_Con_Formato)
        Assert.Equal("12345678-5", r.RutConGuion)
        Assert.Equal(12345678L, r.RUT)

        ' For 10000013 the weighted sum is 12, 12 mod 11 is 1, and 11 − 1 = 10 is written K. A
        ' lower-case k is accepted and comes back upper-case.
        Assert.True(r.RutValidar("10.000.013-k"))
        Assert.Equal("10000013K", r.Rut_Sin_Formato)

        Assert.False(r.RutValidar("12.345.678-4"))
        Assert.NotEqual("", r.RutException)
        Dim errores As String = ""
        ' ValidarRut takes the RUT without a dash and returns its messages through the ByRef
        ' string, each starting with "- ".
        Assert.False(r.ValidarRut("123456784", errores))
        Assert.StartsWith("- ", errores)
    End Sub
End Class

Public Class CalculoDoctoTests
    ''' <summary>
    ''' Builds a detail line with no additional-tax code, so only VAT applies unless the caller sets
    ''' one.
    ''' </summary>
    Private Shared Function Linea(cantidad As Decimal, precio As Decimal, descto As Decimal, exento As Integer) As clsValviria.XMLCalculoDetalle
        Return New clsValviria.XMLCalculoDetalle With {.Cantidad = cantidad, .PrecioUnitario = precio, .Descto = descto, .IndicadorExento = exento, .CodigoImpuesto = ""}
    End Function

    <Fact>
    Public Sub RealizarCalculo_TotalsTwoLinesADiscountAndAnExemptLine()
        Dim calculo As New clsValviria.CalculoDocto
        ' 0 means prices are net, so VAT is added on top.
        calculo.IndicadorMontoBruto = 0
        calculo.TasaIVA = 19
        ' Worked totals: 2×1000 = 2000; 3×500 = 1500 less 10% (150) = 1350; the exempt line is
        ' 700. The taxed base is 3350, the global 10% discount (335) leaves 3015 net, and 19% VAT
        ' is 572.85, rounded to 573. The total is 3015 + 700 + 573 = 4288.
        calculo.Detalle = {Linea(2, 1000, 0, 0), Linea(3, 500, 10, 0), Linea(1, 700, 0, 1)}
        ' AfectaExento 0 keeps the global discount off the 700 exempt amount.
        calculo.DescuentoRecargo = {New clsValviria.XMLCalculoDesctoRecargo With {.TipoMov = "D", .TipoValor = "%", .Valor = 10, .AfectaExento = 0}}
        calculo.RealizarCalculo()

        Dim datos As clsValviria.XMLCalculo = calculo.DatosCalculo
        Assert.Equal(150D, datos.Detalle(1).MontoDescto)
        Assert.Equal(3350D, datos.MontoBase)
        Assert.Equal(335D, datos.DesctoRecargo(0).MontoDR)
        Assert.Equal(3015D, datos.MontoNeto)
        Assert.Equal(700D, datos.MontoExento)
        Assert.Equal(573D, datos.MontoIVA)
        Assert.Equal(4288D, datos.MontoTotal)
    End Sub

    <Fact>
    Public Sub RealizarCalculo_TwiceKeepsTheOtherTaxOfOneRun()
        Dim calculo As New clsValviria.CalculoDocto
        calculo.TasaIVA = 19
        Dim vino As clsValviria.XMLCalculoDetalle = Linea(1, 1000, 0, 0)
        vino.CodigoImpuesto = "25"
        vino.PctImpuestoFijo = 10
        calculo.Detalle = {vino}
        ' A second run must recompute rather than add to the first: 10% of 1000 stays 100, held in
        ' one OtrImpto entry.
        calculo.RealizarCalculo()
        calculo.RealizarCalculo()

        Dim datos As clsValviria.XMLCalculo = calculo.DatosCalculo
        Assert.Equal(100D, datos.TotalOtrImpto)
        Assert.Equal(100D, datos.OtrImpto(0).MntImpto)
    End Sub
End Class

Public Class Send_eMailTests
    ''' <summary>
    ''' A one-message SMTP server on 127.0.0.1: answers each command and keeps what DATA carries.
    ''' </summary>
    Private Shared Function Recibir(listener As TcpListener) As String
        Dim datos As New Text.StringBuilder
        Using cliente As TcpClient = listener.AcceptTcpClient(), flujo As NetworkStream = cliente.GetStream(),
              lector As New StreamReader(flujo), escritor As New StreamWriter(flujo)
            escritor.NewLine = vbCrLf
            escritor.AutoFlush = True
            escritor.WriteLine("220 localhost")
            ' The client may hang up before the last reply: what DATA carried is kept all the same.
            Try
                Do
                    Dim linea As String = lector.ReadLine()
                    If linea Is Nothing Then Exit Do
                    Dim comando As String = linea.ToUpperInvariant()
                    If comando.StartsWith("DATA") Then
                        escritor.WriteLine("354 fin con .")
                        Do
                            linea = lector.ReadLine()
                            If linea Is Nothing OrElse linea = "." Then Exit Do
                            datos.AppendLine(linea)
                        Loop
                        escritor.WriteLine("250 recibido")
                    ElseIf comando.StartsWith("QUIT") Then
                        escritor.WriteLine("221 adios")
                        Exit Do
                    Else
                        escritor.WriteLine("250 localhost")
                    End If
                Loop
            Catch ex As IOException
            End Try
        End Using
        Return datos.ToString()
    End Function

    <Fact>
    Public Sub Send_DeliversTheMessageToTheSmtpServer()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim recibido As String = Nothing
        ' The lambda writes recibido from the server thread. Join below makes the value visible
        ' before the assertions read it.
        Dim servidor As New Thread(Sub() recibido = Recibir(listener)) With {.IsBackground = True}
        servidor.Start()

        Dim mail As New clsValviria.Send_eMail
        mail.Server = "127.0.0.1"
        mail.Port = CStr(CType(listener.LocalEndpoint, IPEndPoint).Port)
        mail.User = "dte@empresa.cl"
        mail.Password = "clave"
        ' SSL is given as the string "False", so the plain server can answer.
        mail.SSL = "False"
        Dim enviado As Boolean = mail.Send("dte@empresa.cl", "proveedor@cliente.cl", "", "Acuse Recibo", "<b>Documento recibido</b>", "", True)

        ' The 10-second limit keeps a stuck client from hanging the test. The listener is stopped
        ' only after the server thread is done or the wait runs out.
        servidor.Join(10000)
        listener.Stop()
        Assert.True(enviado)
        Assert.Contains("proveedor@cliente.cl", recibido)
        Assert.Contains("Subject: Acuse Recibo", recibido)
        ' The message must carry the recipient, the subject header and an HTML content type.
        Assert.Contains("text/html", recibido)
    End Sub
End Class

' Builds an order ticket as one string of text and printer control codes, then sends it to a
' printer. The caller sets the header properties and adds lines with AgregarDetalle, then calls
' Imprimir_POS. Imprimir_POS reads the lines back through the default LineaDetalle property, in
' the order they were added, and passes the whole ticket to ImprimeData. Lines stay in _Detalle
' between prints until DetalleClear is called, so reusing an instance for another order needs that
' call first. Printing failures are rethrown as new exceptions that keep only the message.
Option Compare Text
Imports System.IO.Ports

Public Class POS_TM_U220
    Private _NroPedido As Integer = 0
    Private _CodigoClte As Integer = 0
    Private _RazSoc As String
    Private _FchaEmision As String
    ''' <summary>
    ''' Assigned from the integer 0, so NroOC reads "0" until set and the ticket prints O/C: 0.
    ''' </summary>
    Private _NroOC As String = 0
    Private _ComunaDesp As String
    ''' <summary>
    ''' Holds Detalle_POS_TM_U220 objects in insertion order; Imprimir_POS prints exactly this list.
    ''' </summary>
    Private _Detalle As New ArrayList
    Private _PuertoImpresora As String

    Public Property NroPedido() As Integer
        Get
            Return _NroPedido
        End Get
        Set(ByVal value As Integer)
            _NroPedido = value
        End Set
    End Property
    Public Property PuertoImpresora() As String
        Get
            Return _PuertoImpresora
        End Get
        Set(ByVal value As String)
            _PuertoImpresora = value
        End Set
    End Property
    Public Property CodigoCliente() As Integer
        Get
            Return _CodigoClte
        End Get
        Set(ByVal value As Integer)
            _CodigoClte = value
        End Set
    End Property
    Public Property FchaEmision() As String
        Get
            Return _FchaEmision
        End Get
        Set(ByVal value As String)
            _FchaEmision = value
        End Set
    End Property
    Public Property RazonSocial() As String
        Get
            Return _RazSoc
        End Get
        Set(ByVal value As String)
            _RazSoc = value
        End Set
    End Property
    Public Property NroOC() As String
        Get
            Return _NroOC
        End Get
        Set(ByVal value As String)
            _NroOC = value
        End Set
    End Property
    Public Property ComunaDesp() As String
        Get
            Return _ComunaDesp
        End Get
        Set(ByVal value As String)
            _ComunaDesp = value
        End Set
    End Property

    Public Sub AgregarDetalle(ByVal p_Cantidad As Decimal, ByVal p_UniMed As String, ByVal p_Descripcion As String, ByVal p_Observacion As String)
        Dim oLinDetalle As New Detalle_POS_TM_U220
        oLinDetalle.Cantidad = p_Cantidad
        oLinDetalle.UnidadMedida = p_UniMed
        oLinDetalle.Descripcion = p_Descripcion
        oLinDetalle.Observacion = p_Observacion
        _Detalle.Add(oLinDetalle)
    End Sub
    Public Sub DetalleClear()
        _Detalle.Clear()
    End Sub
    ''' <summary>
    ''' Default property, so obj(i) works. An index outside 0 to Count - 1 throws, and the catch
    ''' rethrows only the message, dropping the original exception type and stack.
    ''' </summary>
    Default Public ReadOnly Property LineaDetalle(ByVal i As Integer) As Detalle_POS_TM_U220
        Get
            Try
                If i > _Detalle.Count - 1 Or i < 0 Then
                    Throw New System.Exception("El indice esta fuera de rango.")
                End If
                Return _Detalle(i)
            Catch ex As Exception
                Throw New System.Exception(ex.Message)
            End Try
        End Get
    End Property
    Public Sub Imprimir_POS()
        Try
            Dim EnvioImpresora As String
            EnvioImpresora = ""
            ' ESC @ resets the printer. The E and G sequences turn on emphasis and double-strike
            ' for the title block and are switched off again before the customer data; M selects
            ' the font.
            EnvioImpresora += Chr(27) & "@"
            EnvioImpresora += Chr(27) & "E1"
            EnvioImpresora += Chr(27) & "M0"
            EnvioImpresora += Chr(27) & "G1"
            ' Pads the number to eight digits, e.g. 1234 prints as 00001234.
            EnvioImpresora += "         PEDIDO Nro " & Format(_NroPedido, "00000000") & vbLf
            EnvioImpresora += "         Fecha: " & _FchaEmision & vbLf
            EnvioImpresora += Chr(27) & "G0"
            EnvioImpresora += Chr(27) & "E0"
            EnvioImpresora &= vbLf & vbLf
            EnvioImpresora += "Cliente: " & _CodigoClte & "      O/C: " & _NroOC & vbLf
            EnvioImpresora += _RazSoc & vbLf
            EnvioImpresora &= vbLf & vbLf
            EnvioImpresora += "Comuna Desp: " & _ComunaDesp & vbLf
            EnvioImpresora += "---------------------------------" & vbLf
            EnvioImpresora += "Cantidad Desccripcion" & vbLf
            EnvioImpresora += "---------------------------------" & vbLf
            For i As Integer = 0 To _Detalle.Count - 1
                ' Right-aligns the quantity in 7 characters, e.g. 2.5 gives "2.50", padded
                ' with 3 spaces. With more than 7 characters, such as 10000.00, no padding
                ' is added.
                EnvioImpresora += String.Concat(Mid("     ", 1, Math.Max(0, 7 - Len(Format(Me.LineaDetalle(i).Cantidad, "0.00")))), Format(Me.LineaDetalle(i).Cantidad, "0.00")) & " "
                EnvioImpresora += Me.LineaDetalle(i).UnidadMedida & " "
                ' A description over 24 characters gets six spaces after its 24th character and no
                ' line feed, e.g. 30 characters print as characters 1 to 24, six spaces, then 25
                ' to 30.
                If Len(Me.LineaDetalle(i).Descripcion) <= 24 Then
                    EnvioImpresora += Me.LineaDetalle(i).Descripcion
                Else
                    EnvioImpresora += Mid(Me.LineaDetalle(i).Descripcion, 1, 24) & "      " & Mid(Me.LineaDetalle(i).Descripcion, 25, Len(Me.LineaDetalle(i).Descripcion) - 24)
                End If
                EnvioImpresora += vbLf
                ' A non-empty observation is framed by ESC r1 and ESC r0, which switch the print
                ' colour. Its text is taken in chunks of 27 characters with nothing between them,
                ' so the first 108 characters print as one run and any further text is left out.
                If Me.LineaDetalle(i).Observacion <> "" Then
                    EnvioImpresora += Chr(27) & "r1"
                    EnvioImpresora &= ""
                    If Len(Me.LineaDetalle(i).Observacion) <= 27 Then
                        EnvioImpresora += Me.LineaDetalle(i).Observacion
                    Else
                        EnvioImpresora += Mid(Me.LineaDetalle(i).Observacion, 1, 27)
                    End If
                    If Len(Me.LineaDetalle(i).Observacion) > 27 Then
                        EnvioImpresora &= ""
                        If Len(Me.LineaDetalle(i).Observacion) <= 54 Then

                            EnvioImpresora += Mid(Me.LineaDetalle(i).Observacion, 28, Len(Me.LineaDetalle(i).Observacion) - 27)
                        Else
                            EnvioImpresora += Mid(Me.LineaDetalle(i).Observacion, 28, 27)
                        End If
                    End If

                    If Len(Me.LineaDetalle(i).Observacion) > 54 Then
                        EnvioImpresora &= ""
                        If Len(Me.LineaDetalle(i).Observacion) <= 81 Then
                            ' The length len - 27 reaches past the end of the string and Mid stops
                            ' there, so this takes the rest, e.g. a 60-character observation gives
                            ' characters 55 to 60.
                            EnvioImpresora += Mid(Me.LineaDetalle(i).Observacion, 55, Len(Me.LineaDetalle(i).Observacion) - 27)
                        Else
                            EnvioImpresora += Mid(Me.LineaDetalle(i).Observacion, 55, 27)
                        End If
                    End If

                    If Len(Me.LineaDetalle(i).Observacion) > 81 Then
                        EnvioImpresora &= ""
                        If Len(Me.LineaDetalle(i).Observacion) <= 108 Then
                            EnvioImpresora += Mid(Me.LineaDetalle(i).Observacion, 82, Len(Me.LineaDetalle(i).Observacion) - 27)
                        Else
                            EnvioImpresora += Mid(Me.LineaDetalle(i).Observacion, 82, 27)
                        End If
                    End If
                    EnvioImpresora += vbLf
                    EnvioImpresora += Chr(27) & "r0" & vbLf
                Else
                    EnvioImpresora += vbLf
                End If
                ' Every line is followed by an empty Peso Total field and a blank line.
                EnvioImpresora += "      Peso Total: ___________" & vbLf & vbLf
            Next
            ' Blank lines advance the paper before ESC i, the cut command.
            EnvioImpresora += vbLf & vbLf & "---------- FIN  PEDIDO ----------" & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf & vbLf
            EnvioImpresora += Chr(27) & "i" & vbLf

            ImprimeData(EnvioImpresora)

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    Private Sub ImprimeData(ByVal data As String)
        Try
            ' Stand-in for the printer (no serial device here): with the setting ArchivoImpresoraPOS,
            ' the ticket is appended to that file, as WriteLine would send it.
            Dim archivo As String = System.Configuration.ConfigurationManager.AppSettings("ArchivoImpresoraPOS")
            ' A missing setting returns Nothing, and Nothing <> "" is False in Visual Basic, so it
            ' falls through to the serial port.
            If archivo <> "" Then
                ' Encoding.ASCII writes any non-ASCII character, such as an accented letter, as
                ' '?'.
                IO.File.AppendAllText(archivo, data & vbLf, System.Text.Encoding.ASCII)
                Exit Sub
            End If
            ' Opens the port named by PuertoImpresora with default serial settings; Using closes
            ' it even if WriteLine throws.
            Using serialPrinter As SerialPort = My.Computer.Ports.OpenSerialPort(_PuertoImpresora)

                ' WriteLine adds the port's NewLine, by default a line feed, after the ticket.
                serialPrinter.WriteLine(data)
                serialPrinter.Close()
            End Using
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
End Class

''' <summary>
''' Opens the ticket printer's serial port for POS_IBM and POS_LK_T200. Stand-in for the printer
''' (no serial device here, and Mono's serial port refuses a pseudo-terminal): with the appSettings
''' key ArchivoImpresoraPOS the ticket is appended to that file, as WriteLine would send it.
''' </summary>
Friend Module ImpresoraPOS
    Function Abrir(ByVal Puerto As String, ByVal Bits As Integer) As Object
        Dim archivo As String = System.Configuration.ConfigurationManager.AppSettings("ArchivoImpresoraPOS")
        If archivo <> "" Then
            Return New IO.StreamWriter(archivo, True, System.Text.Encoding.ASCII) With {.NewLine = vbLf}
        End If
        Return My.Computer.Ports.OpenSerialPort(Puerto, Bits)
    End Function
End Module

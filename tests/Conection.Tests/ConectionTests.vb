''' <summary>
''' Serializar must round-trip an object through XML declared as ISO-8859-1, and must still read
''' text that declares UTF-8, keeping the ñ and é intact. Criptografia encrypts when
''' Dato_DesEncriptado is set, and a second instance given that Dato_Encriptado decrypts it back.
''' KeyProducto.Validar_Key must return False for a made-up key. Persona is the plain public type
''' the round trips use.
''' </summary>
Public Class Persona
    Public Property Nombre As String
    Public Property Edad As Integer
End Class

Public Class ConectionTests
    <Fact>
    Public Sub Serializar_RoundTripsThroughLatin1Xml()
        Dim xml As String = Conection.Serializar.SerializeObjeto(New Persona With {.Nombre = "Peñalolén", .Edad = 42})
        Assert.Contains("iso-8859-1", xml.ToLowerInvariant())
        Dim p As Persona = Conection.Serializar.DesSerializeObjeto(Of Persona)(xml)
        Assert.Equal("Peñalolén", p.Nombre)
        Assert.Equal(42, p.Edad)
    End Sub

    <Fact>
    Public Sub Serializar_ReadsTextThatDeclaresUtf8()
        Dim p As Persona = Conection.Serializar.DesSerializeObjeto(Of Persona)(
            "<?xml version=""1.0"" encoding=""utf-8""?><Persona><Nombre>Peñalolén</Nombre><Edad>7</Edad></Persona>")
        Assert.Equal("Peñalolén", p.Nombre)
    End Sub

    <Fact>
    Public Sub Criptografia_DecryptsWhatItEncrypted()
        Dim c As New Conection.Criptografia
        c.Dato_DesEncriptado = "clave del certificado"
        Assert.NotEqual("clave del certificado", c.Dato_Encriptado)
        Dim d As New Conection.Criptografia
        d.Dato_Encriptado = c.Dato_Encriptado
        Assert.Equal("clave del certificado", d.Dato_DesEncriptado)
    End Sub

    <Fact>
    Public Sub KeyProducto_RefusesAKey()
        Assert.False(Conection.KeyProducto.Validar_Key("76123456-0", "VALLEDOR", "NODM", "ABCD-1234"))
    End Sub
End Class

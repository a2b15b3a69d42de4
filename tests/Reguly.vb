''' <summary>
''' Checks both EU country lookups: names or codes map across in any case, even when padded, and
''' non-EU inputs give an empty string.
''' </summary>
Public Class Reguly

    <Fact>
    Public Sub Kraje_UE_po_nazwie_i_kodzie()
        Assert.Equal({"DE", "DE", "", "Grecja", "Polska", ""}, {JK_Oddaj_Kraj_UE_ISO("Niemcy"), JK_Oddaj_Kraj_UE_ISO(" de "), JK_Oddaj_Kraj_UE_ISO("Norwegia"),
                                                              JK_Oddaj_Kraj_UE_Nazwa("EL"), JK_Oddaj_Kraj_UE_Nazwa("pl"), JK_Oddaj_Kraj_UE_Nazwa("US")})
    End Sub

End Class

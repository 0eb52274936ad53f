''' <summary>
''' Checks the date-difference, DNI-letter and age calculations of NEGPersonal.General on one shared
''' instance.
''' </summary>
Public Class CalculosTests
    Private ReadOnly NGPersonal As New NEGPersonal.General(1, 0)

    <Fact>
    Public Sub CalculoDiasEntreFechas_CuentaLosDiasConSigno()
        ' January's 31 days plus February's 28 in 2026, which is not a leap year, give 59;
        ' swapping the dates flips the sign.
        Assert.Equal(59, NGPersonal.CalculoDiasEntreFechas(#1/1/2026#, #3/1/2026#))
        Assert.Equal(-59, NGPersonal.CalculoDiasEntreFechas(#3/1/2026#, #1/1/2026#))
    End Sub

    <Fact>
    Public Sub DevolverLetraDNI_DaLaLetraYVacioSiEsNegativo()
        Assert.Equal("Z", NGPersonal.DevolverLetraDNI(12345678))
        Assert.Equal("", NGPersonal.DevolverLetraDNI(-1))
    End Sub

    <Fact>
    Public Sub CalcularEdad_RestaUnoSiElCumpleanosNoHaLlegado()
        Assert.Equal(30, NGPersonal.CalcularEdad(Today.AddYears(-30)))
        ' One day later, the thirtieth birthday has not come yet, so one is subtracted.
        Assert.Equal(29, NGPersonal.CalcularEdad(Today.AddYears(-30).AddDays(1)))
    End Sub
End Class

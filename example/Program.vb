' Calls each job of NEGPersonal.General once with the command line's values and prints the results:
' idPersonal idHija fechaInicial fechaFin numeroDNI fechaNacimiento idTipDia idTipAgeCita
Module Program
    Sub Main(ByVal args As String())
        Dim NGPersonal As New NEGPersonal.General(CInt(args(0)), CInt(args(1)))
        Console.WriteLine("CalculoDiasEntreFechas: " & NGPersonal.CalculoDiasEntreFechas(CDate(args(2)), CDate(args(3))))
        Console.WriteLine("DevolverLetraDNI: " & NGPersonal.DevolverLetraDNI(CInt(args(4))))
        Console.WriteLine("CalcularEdad: " & NGPersonal.CalcularEdad(CDate(args(5))))
        Console.WriteLine("ComprobarSiTieneCasillaActiva: " & NGPersonal.ComprobarSiTieneCasillaActiva("PerHorario", "Personal"))
        NGPersonal.UpdateCasillaActiva("PerHorario", "Personal")
        Console.WriteLine("UpdateCasillaActiva: hecho")
        NGPersonal.ActulizarEdadPersonal()
        Console.WriteLine("ActulizarEdadPersonal: hecho")
        Console.WriteLine("ComprobarSiElDiaEstaLibre: " & NGPersonal.ComprobarSiElDiaEstaLibre(CInt(args(6))))
        Console.WriteLine("ComprobarTipoCita: " & NGPersonal.ComprobarTipoCita(args(7)))
    End Sub
End Module

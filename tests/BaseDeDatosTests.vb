' Runs against the SQL Server stand-in of stubs/start.sh; each test starts from the rows of Datos.sql.
Public Class BaseDeDatosTests
    ''' <summary>
    ''' One data-access instance serves both to load the fixture rows and to read back what the
    ''' tests check.
    ''' </summary>
    Private ReadOnly NGSQL As New NEGFichas.General
    Private Const SqlServer = NEGGeneral.General.tipoAcceso.SqlServer

    Public Sub New()
        ' xUnit builds a new instance for each test, so Datos.sql is reloaded before every test;
        ' the whole script goes out as a single command.
        NGSQL.EjecutarSQL(IO.File.ReadAllText("Datos.sql"), SqlServer)
    End Sub

    Private Function Columna(ByVal sSQL As String) As Integer()
        ' Returns the first column of each row as Integer, in the query's order, so callers sort
        ' with ORDER BY before comparing arrays.
        Return NGSQL.EjecutarSelect(sSQL, SqlServer).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
    End Function

    ' Runs the call and returns the title of the MessageBox that it showed, closing it.
    Private Function TituloDelMensaje(ByVal llamada As Action) As String
        Dim sTitulo As String = Nothing
        ' The timer ticks every 100 ms during the blocking call, so it fires only while that call
        ' pumps messages; if no form was open at any tick, the result stays Nothing.
        Dim tmCerrar As New Timer With {.Interval = 100}
        AddHandler tmCerrar.Tick, Sub()
                                      If Application.OpenForms.Count = 0 Then Return
                                      sTitulo = Application.OpenForms(0).Text
                                      Application.OpenForms(0).Close()
                                  End Sub
        tmCerrar.Start()
        llamada()
        ' Stopping here keeps later ticks from closing forms of other tests.
        tmCerrar.Stop()
        Return sTitulo
    End Function

    <Fact>
    Public Sub ComprobarSiTieneCasillaActiva_VeLaFilaActiva()
        Assert.True(New NEGPersonal.General(1, 0).ComprobarSiTieneCasillaActiva("PerHorario", "Personal"))
    End Sub

    <Fact>
    Public Sub ComprobarSiTieneCasillaActiva_FalsoSinFilaActivaOConError()
        Assert.False(New NEGPersonal.General(3, 0).ComprobarSiTieneCasillaActiva("PerHorario", "Personal"))
        Dim bActiva As Boolean = True
        ' A missing table makes the query fail; bActiva starts True, so the next assertion proves
        ' the failure path returned False.
        Assert.Equal("ComprobarSiTieneCasillaActiva", TituloDelMensaje(Sub() bActiva = New NEGPersonal.General(1, 0).ComprobarSiTieneCasillaActiva("NoExiste", "Personal")))
        Assert.False(bActiva)
    End Sub

    <Fact>
    Public Sub UpdateCasillaActiva_QuitaSoloLasOtrasFilasDelMismoPadre()
        Call New NEGPersonal.General(1, 2).UpdateCasillaActiva("PerHorario", "Personal")
        ' Ordered by id, rows 1 and 4 end inactive and rows 2 and 3 active.
        Assert.Equal({0, 1, 1, 0}, Columna("SELECT Activo FROM PerHorario ORDER BY idPerHorario"))
    End Sub

    <Fact>
    Public Sub ActulizarEdadPersonal_GuardaLaEdadDeSuFormula()
        Call New NEGPersonal.General(1, 0).ActulizarEdadPersonal()
        ' Only the row of the constructor's first value is written; the other keeps 0 until its
        ' own call.
        Assert.Equal({39, 0}, Columna("SELECT Edad FROM PerAnexo ORDER BY IDPersonal"))
        Call New NEGPersonal.General(2, 0).ActulizarEdadPersonal()
        Assert.Equal({39, 25}, Columna("SELECT Edad FROM PerAnexo ORDER BY IDPersonal"))
    End Sub

    <Fact>
    Public Sub ComprobarSiElDiaEstaLibre_DiaLibreYFilaEditada()
        Assert.True(New NEGPersonal.General(1, 0).ComprobarSiElDiaEstaLibre(3))
        ' Day 1 clashes when the second value is 2 but passes with 1, the row under edit.
        Assert.True(New NEGPersonal.General(1, 1).ComprobarSiElDiaEstaLibre(1))
    End Sub

    <Fact>
    Public Sub ComprobarSiElDiaEstaLibre_DiaRepetidoAvisaYDaFalso()
        Dim bLibre As Boolean = True
        Assert.Equal("Datos Incompletos", TituloDelMensaje(Sub() bLibre = New NEGPersonal.General(1, 2).ComprobarSiElDiaEstaLibre(1)))
        Assert.False(bLibre)
    End Sub

    <Fact>
    Public Sub ComprobarTipoCita_LibreRepetidoYFilaEditada()
        Assert.True(New NEGPersonal.General(1, 0).ComprobarTipoCita("7"))
        Assert.False(New NEGPersonal.General(1, 0).ComprobarTipoCita("5"))
        Assert.True(New NEGPersonal.General(1, 1).ComprobarTipoCita("5"))
    End Sub
End Class

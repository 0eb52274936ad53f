' Provides helper checks and updates for record forms, run against SQL Server through NGSQL and
' keyed by the two ids passed to the constructor: a parent record id and the id of the child row
' being edited. Most queries filter on the parent id and leave out the current child row, so a
' child is compared only with its siblings. The query methods share the DtDatos field, and each
' one overwrites it with its own result. Every method catches its exceptions, shows the message in
' a message box and returns a neutral value (0, False or "") instead of throwing. The date and DNI
' helpers use neither id.
Imports System.Data.SqlClient
Imports NEGFichas
Public Class General
    Private NGSQL As New NEGFichas.General
    Private idTablaPrincipal As Integer
    Private idTablaHija As Integer
    ''' <summary>
    ''' Shared scratch table. Each query replaces it, so no result survives from one call to the
    ''' next.
    ''' </summary>
    Private DtDatos As New DataTable
    Public Sub New(ByVal pidTabla As Integer, ByVal pidTablaHija As Integer)
        Try
            idTablaPrincipal = pidTabla
            idTablaHija = pidTablaHija
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "CONSTRUCTOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
    Public Function CalculoDiasEntreFechas(ByVal pFechaInicial As Date, ByVal pFechaFin As Date) As Integer
        Try
            ' DateDiff by day counts calendar days from start to end. It is negative when the end
            ' comes first, and it is 0 for the same day.
            Return CInt(DateDiff(DateInterval.Day, pFechaInicial, pFechaFin))
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "CalculoDiasEntreFechas", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End Try
    End Function

    Public Function ComprobarSiTieneCasillaActiva(ByVal pNombreTablaHija As String, ByVal pNombreTablaPrincipal As String) As Boolean
        Dim sSQL As String
        Dim bTieneCasillaActiva As Boolean
        bTieneCasillaActiva = False

        Try
            ' Both table names are upper-cased, and the key column is "ID" plus the parent name,
            ' so parent A and child B give SELECT * FROM B WHERE (IDA = id). The current child row
            ' is not excluded here, so it counts too.
            sSQL = " SELECT *  FROM " & pNombreTablaHija.ToUpper & " WHERE (ID" & pNombreTablaPrincipal.ToUpper & " = " & idTablaPrincipal & ") AND        (Activo = 1)"

            DtDatos = NGSQL.EjecutarSelect(sSQL, NEGGeneral.General.tipoAcceso.SqlServer)
            ' Any active row at all under the parent is enough to return True.
            If DtDatos.Rows.Count > 0 Then bTieneCasillaActiva = True
            Return bTieneCasillaActiva
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "ComprobarSiTieneCasillaActiva", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try

    End Function

    Public Function DevolverLetraDNI(ByVal pNumerosDNI As Integer) As String
        Try
            ' Mid is 1-based, so remainder 0 to 22 maps to positions 1 to 23. For example,
            ' 12345678 Mod 23 = 14 gives position 15. A negative number that is not a multiple of 23
            ' gives a start below 1, which throws, so the result is "".
            Return Mid("TRWAGMYFPDXBNJZSQVHLCKE", (pNumerosDNI Mod 23) + 1, 1)
        Catch ex As System.Exception
            Return ""
        End Try

    End Function

    Public Function CalcularEdad(ByVal fechaCumple As DateTime) As Integer
        Dim nEdad As Integer

        Try
            ' Starts from the raw year difference and subtracts one if this year's birthday has
            ' not come yet. For example, with a year gap of 24, a birthday on day 20 of the
            ' current month and today being day 10, the result is 23.
            nEdad = Now.Year - fechaCumple.Year

            If Now.Month < fechaCumple.Month Then
                nEdad = nEdad - 1
            ElseIf Now.Month = fechaCumple.Month And Now.Day < fechaCumple.Day Then
                nEdad = nEdad - 1
            End If

            Return nEdad
        Catch ex As Exception
            MessageBox.Show(ex.Message, "CalcularEdad", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End Try
    End Function

    ' Cambiamos el estado de las cajas de la tabla hija y ponemos el centro seleccionado a estado activo
    ' si hubiera mas de uno o ninguno
    Public Sub UpdateCasillaActiva(ByVal pNombreTablaHija As String, ByVal pNombreTablaMadre As String)
        Dim sSQL As String
        Try

            ' Clears Activo on every sibling under the same parent except the current child row.
            ' That row's own flag is not changed by this statement.
            sSQL = " UPDATE " & pNombreTablaHija & "       SET Activo =0  WHERE        ((id" & pNombreTablaMadre & " = " & idTablaPrincipal & _
                   "        ) AND NOT        (id" & pNombreTablaHija & "= " & idTablaHija & "))"
            NGSQL.EjecutarSQL(sSQL, NEGGeneral.General.tipoAcceso.SqlServer)

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "UpdateCasillaActiva", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Public Sub ActulizarEdadPersonal()
        Dim sSQL As String

        Try

            ' Months count as 31 days and years as 372, so the months and days only decide whether
            ' this year's birthday has come. For example, 40 years, -2 months and +5 days gives
            ' (14880 - 62 + 5) / 372 = 39.
            sSQL = " UPDATE PerAnexo SET " & _
                            "      Edad =(((372 * year(getdate()))-(372*(year(Fecha)))) + " & _
                            " 	(month(getdate())-month(Fecha))* 31 + 	(day(getdate()) - day(Fecha))) / 372 " & _
                            "  WHERE IDPersonal = " & idTablaPrincipal

            ' Only the PerAnexo rows of the parent id are changed. The age is computed on the
            ' server from its own current date.
            NGSQL.EjecutarSQL(sSQL, NEGGeneral.General.tipoAcceso.SqlServer)

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "ActulizarEdadPersonal", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Public Function ComprobarSiElDiaEstaLibre(ByVal pidTipDia As Integer) As Boolean
        Dim sSQL As String
        Dim sCodTurNoDisponibles As String
        Dim sSinDefinir As String
        Dim bIncompleto As Boolean
        Dim bResp As Boolean
        Dim npos As Integer
        Dim nControl As Integer

        Try
            sCodTurNoDisponibles = ""
            sSinDefinir = ""
            bIncompleto = False
            bResp = False

            ' Gets the day types of the person's other schedule rows, leaving out the row being
            ' edited.
            sSQL = " SELECT idTipDia  FROM PerHorario  WHERE idPersonal = " & _
            idTablaPrincipal.ToString & " AND       NOT idPerHorario = " & idTablaHija.ToString

            DtDatos = NGSQL.EjecutarSelect(sSQL, NEGGeneral.General.tipoAcceso.SqlServer)

            ' Only codes equal to pidTipDia are appended, so the list holds that same code once
            ' for each clash.
            For npos = 0 To DtDatos.Rows.Count - 1
                If DtDatos.Rows(npos)("idTipDia").ToString = pidTipDia.ToString() Then
                    bIncompleto = True
                    sCodTurNoDisponibles = sCodTurNoDisponibles & DtDatos.Rows(npos)("idTipDia").ToString & ","

                End If

            Next
            If bIncompleto Then
                DtDatos.Columns.Clear()
                ' Left drops the trailing comma. The list always has at least one code here
                ' because bIncompleto is set only when one is appended.
                DtDatos = NGSQL.EjecutarSelect(" SELECT DesTipDia  FROM TipDia WHERE idTipDia Not IN (0," & Left(sCodTurNoDisponibles, sCodTurNoDisponibles.Length - 1) & ")", NEGGeneral.General.tipoAcceso.SqlServer)

                ' When the second query returns no rows, bResp keeps its initial False, so any
                ' clash returns False either way.
                If DtDatos.Rows.Count > 0 Then
                    For nControl = 0 To DtDatos.Rows.Count - 1
                        sSinDefinir = sSinDefinir & " · " & DtDatos.Rows(nControl)("DesTipDia").ToString & vbNewLine
                    Next
                    MessageBox.Show("No puede definir dos turnos con el mismo dia de la semana.", "Datos Incompletos", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    bResp = False
                End If

            Else
                ' The requested day type appears in no other schedule row of this person.
                bResp = True
            End If
            Return bResp
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ComprobarSiEseDiaSemanalEstaDefinido", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function
    Public Function ComprobarTipoCita(ByVal pidTipAgeCita As String) As Boolean
        Dim sSQL As String
        Dim bResp As Boolean
        Dim npos As Integer
        Dim bOK As Boolean

        Try
            bOK = True
            DtDatos.Columns.Clear()
            ' Gets the appointment types already set for this person in other configuration rows,
            ' leaving out the current one.
            sSQL = " SELECT idTipAgeCita  FROM PerCfgAgeCita  WHERE       (idPersonal = " & idTablaPrincipal.ToString & _
            ") AND NOT       (idPerCfgAgeCita = " & idTablaHija.ToString & ")"

            DtDatos = NGSQL.EjecutarSelect(sSQL, NEGGeneral.General.tipoAcceso.SqlServer)

            ' With no other rows there is nothing to clash with, so the type is accepted.
            If DtDatos.Rows.Count < 1 Then
                bResp = True
                Return bResp
            End If

            For npos = 0 To DtDatos.Rows.Count - 1
                ' The comparison is between strings, so values must match exactly as text. The
                ' first match returns False at once.
                If DtDatos.Rows(npos)("idTipAgeCita").ToString = pidTipAgeCita Then
                    bResp = False
                    Return bResp
                ElseIf DtDatos.Rows(npos)("idTipAgeCita").ToString <> pidTipAgeCita Then
                    bOK = True
                End If

            Next


            ' bOK is never set to anything but True, so reaching this point means no sibling row
            ' had the same type.
            bResp = bOK

            Return bResp
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ComprobarTipoCita", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function

End Class

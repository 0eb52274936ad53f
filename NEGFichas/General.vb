''' <summary>
''' The data layer. Each access type opens the connection string of the same name in the calling
''' program's .config, through the ADO.NET provider that its providerName names. Errors reach the caller.
''' </summary>
Public Class General
    Public Function EjecutarSelect(ByVal sSQL As String, ByVal pTipoAcceso As NEGGeneral.General.tipoAcceso) As DataTable
        Dim dtDatos As New DataTable
        Using cnConexion As DbConnection = AbrirConexion(pTipoAcceso), cmdSQL As DbCommand = cnConexion.CreateCommand()
            cmdSQL.CommandText = sSQL
            dtDatos.Load(cmdSQL.ExecuteReader())
        End Using
        Return dtDatos
    End Function

    Public Sub EjecutarSQL(ByVal sSQL As String, ByVal pTipoAcceso As NEGGeneral.General.tipoAcceso)
        Using cnConexion As DbConnection = AbrirConexion(pTipoAcceso), cmdSQL As DbCommand = cnConexion.CreateCommand()
            cmdSQL.CommandText = sSQL
            cmdSQL.ExecuteNonQuery()
        End Using
    End Sub

    Private Function AbrirConexion(ByVal pTipoAcceso As NEGGeneral.General.tipoAcceso) As DbConnection
        Dim csConexion As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(pTipoAcceso.ToString())
        Dim cnConexion As DbConnection = DbProviderFactories.GetFactory(csConexion.ProviderName).CreateConnection()
        cnConexion.ConnectionString = csConexion.ConnectionString
        cnConexion.Open()
        Return cnConexion
    End Function
End Class

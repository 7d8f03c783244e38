Imports System.Configuration
Imports Mono.Data.Sqlite

Namespace Cylaza.Sysatro.CAS.Core

    Public Class PortalUserBLL

        ''' <summary>
        ''' Returns one row per portal user with serial number, e-mail, display name and activation
        ''' ID, with no filter or order applied.
        ''' </summary>
        Public Function GetAllPortalUsers() As DataTable
            Dim dt As New DataTable()
            Using con As New SqliteConnection(ConfigurationManager.ConnectionStrings("PortalDB").ConnectionString),
                  da As New SqliteDataAdapter("SELECT PUN_SLNO, PUC_EMAIL, PUC_DISPLAYNAME, PUC_ACTIVATIONID FROM PORTALUSER", con)
                ' Fill opens the closed connection itself and closes it again afterwards, so no
                ' Open call is needed here.
                da.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Writes ActivationID onto the user whose PUN_SLNO matches; if no row matches, nothing
        ''' changes and no error is raised, since the affected-row count is ignored.
        ''' </summary>
        Public Sub UpdateActivationID(ByVal PUN_SLNO As Long, ByVal ActivationID As String)
            Using con As New SqliteConnection(ConfigurationManager.ConnectionStrings("PortalDB").ConnectionString),
                  cmd As New SqliteCommand("UPDATE PORTALUSER SET PUC_ACTIVATIONID = @ActivationID WHERE PUN_SLNO = @SlNo", con)
                cmd.Parameters.AddWithValue("@ActivationID", ActivationID)
                cmd.Parameters.AddWithValue("@SlNo", PUN_SLNO)
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace

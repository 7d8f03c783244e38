Imports System.Configuration
Imports Cylaza.Sysatro.CAS.Domain
Imports Mono.Data.Sqlite

Namespace Cylaza.Sysatro.CAS.Core

    Public Class HospitalBLL

        ''' <summary>
        ''' Crt is never read, so each call returns every hospital name, ordered by HSN_SLNO; an
        ''' empty HOSPITAL table gives an empty list.
        ''' </summary>
        Public Function Retrieve(ByVal Crt As Criteria) As List(Of HospitalDto)
            Dim list As New List(Of HospitalDto)
            ' The connection, command and reader are disposed only after every row has been copied
            ' into the list, so the caller gets data that needs no open connection.
            Using con As New SqliteConnection(ConfigurationManager.ConnectionStrings("PortalDB").ConnectionString),
                  cmd As New SqliteCommand("SELECT HSC_NAME FROM HOSPITAL ORDER BY HSN_SLNO", con)
                con.Open()
                Using rdr As SqliteDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        list.Add(New HospitalDto With {.HospitalName = rdr.GetString(0)})
                    End While
                End Using
            End Using
            Return list
        End Function

    End Class

End Namespace

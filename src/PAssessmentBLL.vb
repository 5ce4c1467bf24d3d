Namespace Cylaza.Sysatro.CAS.Domain

    Public Class PAssessmentBLL

        ''' <summary>
        ''' Fetches assessment rows over the Hospital connection string, ordered by PASS_NO;
        ''' sCondition is placed as-is before AND PAD_ACTIVE, so it must be a complete expression,
        ''' while sActive is bound as a parameter.
        ''' </summary>
        Public Function GetPendingAssessment(ByVal sCondition As String, ByVal sActive As String) As DataTable
            Dim dttab As New DataTable
            Using con As New Npgsql.NpgsqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("Hospital").ConnectionString)
                Dim cmd As New Npgsql.NpgsqlCommand("SELECT PASS_NO, PT_NO, IP_NO, PAD_ADDDATE, PAD_STATUS FROM PATIENTASSESSMENT WHERE " & sCondition & " AND PAD_ACTIVE = @active ORDER BY PASS_NO", con)
                cmd.Parameters.AddWithValue("active", sActive)
                ' Fill opens and closes the connection itself.
                Call New Npgsql.NpgsqlDataAdapter(cmd).Fill(dttab)
            End Using
            Return dttab
        End Function

    End Class

End Namespace

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Reads and saves the doctors' per-day call indications.
    ''' </summary>
    Public Class OPDoctorWiseCallIndicationBLL

        ''' <summary>
        ''' Each caller opens its own connection inside a Using block, so the connection is closed
        ''' when that block ends, even after an exception.
        ''' </summary>
        Private Function OpenConnection() As MySqlConnection
            Dim con As New MySqlConnection(WebConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' One row per doctor per day from fromdate to todate, with the saved cancel flag or N.
        ''' </summary>
        Public Function loaddata(ByVal fromdate As DateTime, ByVal todate As DateTime) As DataTable
            ' The recursive CTE yields one row per calendar day from @from to @to inclusive. When
            ' @from is later than @to, the anchor yields nothing, so the result is empty. The
            ' CROSS JOIN pairs every day with every doctor, and days never saved read N. Example:
            ' 01/03/2041 to 03/03/2041 with two doctors gives 3 × 2 = 6 rows, sorted by day, then
            ' name, then code.
            Dim sql As String = "WITH RECURSIVE days (dt) AS (SELECT CAST(@from AS DATE) FROM DUAL WHERE @from <= @to" &
                " UNION ALL SELECT dt + INTERVAL 1 DAY FROM days WHERE dt < @to)" &
                " SELECT DATE_FORMAT(d.dt, '%d/%m/%Y') AS lbldate, m.DO_NAME AS docname, m.DO_CODE AS docode," &
                " COALESCE(c.DOC_CANCEL, 'N') AS DOC_CANCEL FROM days d CROSS JOIN DOCTOR_MASTER m" &
                " LEFT JOIN OP_DOCTOR_CALL_INDICATION c ON c.DOD_DATE = d.dt AND c.DO_CODE = m.DO_CODE" &
                " ORDER BY d.dt, m.DO_NAME, m.DO_CODE"
            Using con As MySqlConnection = OpenConnection(), cmd As New MySqlCommand(sql, con)
                ' Passing .Date drops the time of day, so both ends are whole days.
                cmd.Parameters.AddWithValue("@from", fromdate.Date)
                cmd.Parameters.AddWithValue("@to", todate.Date)
                Dim dt As New DataTable()
                ' lbldate comes back as day/month/year text, the same dd/MM/yyyy pattern the page
                ' parses back into DOD_DATE when it saves.
                dt.Load(cmd.ExecuteReader())
                Return dt
            End Using
        End Function

        ''' <summary>
        ''' Saves every row in one transaction: a day and doctor not saved yet is inserted, one
        ''' already saved is updated. Returns False when the save fails.
        ''' </summary>
        Public Function SaveDoctorWiseCallIndication(ByVal list As List(Of OPDoctorWiseCallIndicationDto), ByVal fromdate As DateTime, ByVal todate As DateTime) As Boolean
            Try
                ' Every row runs on this one transaction. If any row throws, control leaves the
                ' Using block before Commit, so none of the batch is committed.
                Using con As MySqlConnection = OpenConnection(), tran As MySqlTransaction = con.BeginTransaction()
                    For Each dto As OPDoctorWiseCallIndicationDto In list
                        ' MySQL takes the UPDATE branch only when the new row collides with a
                        ' stored one on a primary or unique key. The hospital, user and flag are
                        ' then overwritten.
                        Using cmd As New MySqlCommand("INSERT INTO OP_DOCTOR_CALL_INDICATION (DOD_DATE, DO_CODE, MH_CODE, US_CODE, DOC_CANCEL)" &
                            " VALUES (@date, @doctor, @hospital, @user, @cancel) ON DUPLICATE KEY UPDATE MH_CODE = @hospital," &
                            " US_CODE = @user, DOC_CANCEL = @cancel", con, tran)
                            cmd.Parameters.AddWithValue("@date", dto.DOD_DATE.Date)
                            cmd.Parameters.AddWithValue("@doctor", dto.DO_CODE)
                            cmd.Parameters.AddWithValue("@hospital", dto.MH_CODE)
                            cmd.Parameters.AddWithValue("@user", dto.US_CODE)
                            cmd.Parameters.AddWithValue("@cancel", dto.DOC_CANCEL)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    tran.Commit()
                End Using
                Return True
            Catch ex As Exception
                ' A failure anywhere from opening the connection to the commit is logged under
                ' this method's name and returned as False, which the page reports as a failed
                ' save.
                Dim genFun As New GenFunction
                genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message, ex, "", "")
                Return False
            End Try
        End Function

    End Class
End Namespace

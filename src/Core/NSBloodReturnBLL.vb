Imports System.Configuration
Imports Cylaza.Sysatro.CAS.Domain
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Blood requests, issued bags and their returns, in the PostgreSQL database that the
    ''' BloodBank connection string names (db/schema.sql).
    ''' </summary>
    Public Class NSBloodReturnBLL

        ''' <summary>
        ''' Opens a new connection from the BloodBank connection string on every call. The caller
        ''' owns it and closes it through its Using block.
        ''' </summary>
        Private Shared Function OpenConnection() As NpgsqlConnection
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("BloodBank").ConnectionString)
            connection.Open()
            Return connection
        End Function

        Private Shared Function Query(sql As String, ParamArray values() As Object) As DataTable
            Using connection As NpgsqlConnection = OpenConnection(), command As New NpgsqlCommand(sql, connection)
                ' Each value becomes the parameter "p" & index. For example, GetReturnBags passes
                ' ptNo, requestCode and hoCode as p0, p1 and p2, so no value is spliced into the
                ' SQL text.
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, values(i))
                Next
                Dim table As New DataTable
                Using adapter As New NpgsqlDataAdapter(command)
                    adapter.Fill(table)
                End Using
                Return table
            End Using
        End Function

        ''' <summary>
        ''' The patient's requests at the hospital that have bags issued, newest first.
        ''' </summary>
        Public Function GetIssuedRequests(ptNo As String, hoCode As String) As DataTable
            ' The quoted aliases keep their mixed case, since PostgreSQL folds unquoted names to
            ' lower case. The EXISTS test drops requests with no issued bag. Rows without a
            ' request time sort last, and requests with the same time fall back to descending
            ' br_code. RequstedComponents is built as text: the component, then the '-nbsp-'
            ' literal, then the units.
            Return Query("SELECT r.br_code AS ""RequestCode"", r.requested_at AS ""RequestedAT"", r.doctor AS ""Doctor"", " &
                         "r.component || '-nbsp-' || r.units AS ""RequstedComponents"" " &
                         "FROM blood_request r WHERE r.pt_no = @p0 AND r.mh_code = @p1 " &
                         "AND EXISTS (SELECT 1 FROM issued_bag b WHERE b.br_code = r.br_code) " &
                         "ORDER BY r.requested_at DESC NULLS LAST, r.br_code DESC", ptNo, hoCode)
        End Function

        ''' <summary>
        ''' The bags issued against the request that have no return saved yet.
        ''' </summary>
        Public Function GetReturnBags(ptNo As String, requestCode As String, hoCode As String) As DataTable
            ' The join to blood_request lets each bag be checked against the patient and hospital.
            ' The NOT EXISTS test hides any bag already in bag_return, so once a bag's return is
            ' saved it drops out of this list, while its request still shows in GetIssuedRequests.
            Return Query("SELECT b.bag_no AS ""BBCM_BAGNO"", b.br_code AS ""BRD_BRCODE"", b.component AS ""Component"", b.pints AS ""BRD_PINTS"" " &
                         "FROM issued_bag b JOIN blood_request r ON r.br_code = b.br_code " &
                         "WHERE r.pt_no = @p0 AND b.br_code = @p1 AND r.mh_code = @p2 " &
                         "AND NOT EXISTS (SELECT 1 FROM bag_return t WHERE t.bag_no = b.bag_no) " &
                         "ORDER BY b.bag_no", ptNo, requestCode, hoCode)
        End Function

        ''' <summary>
        ''' Saves one return row a bag in one transaction: True when committed, False when the
        ''' list is empty or any row fails, and then nothing is saved.
        ''' </summary>
        Public Function SaveBloodReturn(list As List(Of BloodReturnDto)) As Boolean
            ' A null or empty list returns False before any connection is opened.
            If list Is Nothing OrElse list.Count = 0 Then Return False
            Try
                ' All inserts share this transaction. If a row throws, the Using disposes the
                ' transaction uncommitted, so the rows already inserted are rolled back with it.
                Using connection As NpgsqlConnection = OpenConnection(), transaction As NpgsqlTransaction = connection.BeginTransaction()
                    For Each item As BloodReturnDto In list
                        Using command As New NpgsqlCommand("INSERT INTO bag_return (bag_no, br_code, status, wastage_qty, thawing_hr, thawing_min, " &
                                                           "remarks, return_date, entry_date, mh_code, us_code) " &
                                                           "VALUES (@bag, @br, @status, @wastage, @hr, @min, @remarks, @returned, @entered, @mh, @us)", connection, transaction)
                            command.Parameters.AddWithValue("bag", item.BCSD_FINALBAGNO)
                            command.Parameters.AddWithValue("br", item.BR_CODE)
                            command.Parameters.AddWithValue("status", item.BRC_STATUS)
                            command.Parameters.AddWithValue("wastage", item.BRN_WASTAGEQTY)
                            ' An empty thawing hour or minute is stored as NULL. Text that CShort
                            ' cannot convert, such as letters or a number above 32767, throws, and
                            ' the whole save then returns False.
                            command.Parameters.AddWithValue("hr", NumberOrNull(item.BRN_FFPTHAWINGHR))
                            command.Parameters.AddWithValue("min", NumberOrNull(item.BRN_FFPTHAWINGMIN))
                            ' A null remark is stored as an empty string.
                            command.Parameters.AddWithValue("remarks", If(item.BRC_REMARKS, ""))
                            ' Only the date part of each Date is stored, and the time of day is
                            ' dropped.
                            command.Parameters.AddWithValue("returned", item.BRD_RETURNDATE.Date)
                            command.Parameters.AddWithValue("entered", item.BRD_EDDATE.Date)
                            command.Parameters.AddWithValue("mh", item.MH_CODE)
                            command.Parameters.AddWithValue("us", item.US_CODE)
                            command.ExecuteNonQuery()
                        End Using
                    Next
                    ' No row of the list is visible to other connections until this commit.
                    transaction.Commit()
                End Using
                Return True
            Catch ex As Exception
                ' Every failure, from opening the connection to a bad conversion or a rejected
                ' insert, is reported only as False, and the exception is discarded.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Maps optional numeric text to a database value: DBNull for null or "", otherwise the
        ''' text converted with CShort.
        ''' </summary>
        Private Shared Function NumberOrNull(text As String) As Object
            If String.IsNullOrEmpty(text) Then Return DBNull.Value
            Return CShort(text)
        End Function
    End Class
End Namespace

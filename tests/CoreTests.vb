Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The Core classes on the sample data of src/db/sample.sql, in the database that run.sh starts.
''' </summary>
Public Class CoreTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so the constructor clears bag_return before every
    ''' test. The assembly attribute stops tests running at once, since they all share one database.
    ''' </summary>
    Private ReadOnly _bll As New NSBloodReturnBLL

    Public Sub New()
        Database.Execute("DELETE FROM bag_return")
    End Sub

    ''' <summary>
    ''' Builds a valid return of a BR001 bag at H01 by U01. Its empty thawing texts are stored as
    ''' NULL.
    ''' </summary>
    Private Shared Function ReturnOf(bagNo As String) As BloodReturnDto
        Return New BloodReturnDto With {.BR_CODE = "BR001", .BCSD_FINALBAGNO = bagNo, .BRC_STATUS = "OB", .BRC_REMARKS = "",
            .BRN_FFPTHAWINGHR = "", .BRN_FFPTHAWINGMIN = "", .BRD_RETURNDATE = Date.Today, .BRD_EDDATE = Date.Today,
            .MH_CODE = "H01", .US_CODE = "U01"}
    End Function

    <Fact>
    Public Sub IssuedRequestsAreThePatientsAtTheHospital()
        Dim requests As DataTable = _bll.GetIssuedRequests("P1001", "H01")
        ' The codes are sorted before comparing because the query orders by request time, not by
        ' code.
        Assert.Equal({"BR001", "BR002"}, requests.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("RequestCode"))).OrderBy(Function(c) c))
        ' RequstedComponents is built by string concatenation, so each value comes back as text.
        Assert.All(requests.Rows.Cast(Of DataRow)(), Sub(r) Assert.IsType(Of String)(r("RequstedComponents")))
        ' The same patient at another hospital gets no requests.
        Assert.Equal(0, _bll.GetIssuedRequests("P1001", "H02").Rows.Count)
    End Sub

    <Fact>
    Public Sub SavedBagLeavesTheReturnList()
        Assert.True(_bll.SaveBloodReturn(New List(Of BloodReturnDto) From {ReturnOf("BAG0001")}))
        Dim bags As DataTable = _bll.GetReturnBags("P1001", "BR001", "H01")
        ' BAG0001 now has a return row, so only BAG0002 of BR001 is left.
        Assert.Equal({"BAG0002"}, bags.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("BBCM_BAGNO"))))
    End Sub

    <Fact>
    Public Sub FailedRowSavesNoneOfTheList()
        ' The second row fails, and the count of zero shows that the first row, inserted before
        ' it, was rolled back too.
        Assert.False(_bll.SaveBloodReturn(New List(Of BloodReturnDto) From {ReturnOf("BAG0001"), ReturnOf("NO-SUCH-BAG")}))
        Assert.Equal(0L, Database.Scalar("SELECT count(*) FROM bag_return"))
        ' An empty list is refused.
        Assert.False(_bll.SaveBloodReturn(New List(Of BloodReturnDto)))
    End Sub

    <Fact>
    Public Sub ConvertToDateReadsOnlyThePattern()
        Dim result As Date
        ' In the dd/MM/yyyy pattern, "05/01/2026" reads as 5 January, not 5 May.
        Assert.True(New GenFunction().ConvertToDate("05/01/2026", result, "dd/MM/yyyy"))
        Assert.Equal(New Date(2026, 1, 5), result)
        ' Text in another layout does not match the pattern, so parsing fails instead of guessing.
        Assert.False(New GenFunction().ConvertToDate("2026-01-05", result, "dd/MM/yyyy"))
    End Sub
End Class

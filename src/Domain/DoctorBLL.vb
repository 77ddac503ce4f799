Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Looks up doctors by optional code, name prefix, site and department.
    ''' </summary>
    Public Class DoctorBLL

        ' The doctors, by name; an empty argument filters nothing.
        Public Function GetDatatable(ByVal sDoCode As String, ByVal sDocName As String, ByVal sSiteCode As String, ByVal sDeptCode As String) As DataTable
            ' Each "= ''" test lets an empty argument match every row. ILIKE with @p1 || '%' makes
            ' the name a case-insensitive prefix match, so "dr. j" matches any name starting "Dr.
            ' J".
            Return DataAccess.GetDataTable("SELECT DO_CODE AS DoCode, DO_NAME AS DocName FROM COM_DOCT_DTLS" &
                " WHERE (@p0 = '' OR DO_CODE = @p0) AND (@p1 = '' OR DO_NAME ILIKE @p1 || '%')" &
                " AND (@p2 = '' OR SITE_CODE = @p2) AND (@p3 = '' OR DEPT_CODE = @p3) ORDER BY DO_NAME",
                sDoCode, sDocName, sSiteCode, sDeptCode)
        End Function

    End Class

End Namespace

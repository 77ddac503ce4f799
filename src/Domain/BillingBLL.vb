Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Builds the investigation-order list query and runs it through DataAccess.GetDataTable, which
    ''' returns the matching rows as a DataTable with no parameters bound.
    ''' </summary>
    Public Class BillingBLL

        ' The investigation orders that the condition (" AND ..." on PATPROCDREQMST and its joins) selects.
        Public Function LoadInvestigationOrders(ByVal sCondition As String) As DataTable
            ' The caller's condition is appended as given after "WHERE 1 = 1", so it must begin
            ' with " AND". Age is whole years from the birth date. The left join keeps patients
            ' with no gender row, while the inner joins drop orders without a patient or doctor
            ' row. Sorting falls back to PRD_DATE where the ordered date is null.
            Return GetDataTable("SELECT PATPROCDREQMST.PRD_ORDERED_DATE, PATPROCDREQMST.PT_NO, PT_NAME AS PTC_PTNAME," &
                " DATE_PART('year', AGE(PT_DOB)) AS PTAGE, GENDER_NAME AS PTC_DESC, PT_ALIAS AS SAC_ALIAS," &
                " DO_NAME AS DOC_NAME, PATPROCDREQMST.DO_CODE, PT_GEND_CODE AS PTGENDER, PRC_MHCODE, FUTUREREQ" &
                " FROM PATPROCDREQMST" &
                " INNER JOIN MED_PATIENT_MASTER_INDEX ON MED_PATIENT_MASTER_INDEX.PT_NO = PATPROCDREQMST.PT_NO" &
                " LEFT JOIN COM_GENDER_INFO ON GENDER_CODE = PT_GEND_CODE" &
                " INNER JOIN COM_DOCT_DTLS ON COM_DOCT_DTLS.DO_CODE = PATPROCDREQMST.DO_CODE" &
                " WHERE 1 = 1 " & sCondition & " ORDER BY NVL(PRD_ORDERED_DATE, PRD_DATE)")
        End Function

    End Class

End Namespace

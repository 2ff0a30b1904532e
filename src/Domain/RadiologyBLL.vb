Imports System.Data
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>Radiology data of the hospital database (PostgreSQL, the connection string "Radiology" of Web.config).</summary>
    Public Class RadiologyBLL
        ''' <summary>
        ''' Reads one flag from the radiologyparameter row of the head office and outlet. When no
        ''' row matches, the property is left as Nothing rather than set to 'N'.
        ''' </summary>
        Public Function GetRadiologyParameterSettings(ByVal hoCode As String, ByVal outletCode As String) As RadiologyParameterDTO
            Dim objDTO As New RadiologyParameterDTO
            ' hoCode binds to @p0 and outletCode to @p1, by position in GetDataTable's argument
            ' list.
            Dim dt As DataTable = GetDataTable("SELECT orderacceptencerequresultentry FROM radiologyparameter WHERE ho_code = @p0 AND oc_code = @p1", hoCode, outletCode)
            If dt.Rows.Count > 0 Then
                ' Only the first row is read if several match. A database NULL comes back as an
                ' empty string through ToString.
                objDTO.orderAcceptenceRequResultEntry = dt.Rows(0)("orderacceptencerequresultentry").ToString
            End If
            Return objDTO
        End Function

        ''' <summary>The radiology bill lines of an outlet with their scan status; filter is SQL that the caller appends to the WHERE clause.</summary>
        Public Function GetResultStatus(ByVal outletCode As String, ByVal hoCode As String, ByVal filter As String) As DataTable
            ' The LEFT JOIN keeps bill lines that have no scanresult row yet, and COALESCE reports
            ' their five flags as 'N'. Only lines whose category type is 'R' are kept. The filter
            ' text is spliced in between the outlet/head-office conditions and ORDER BY, so it
            ' must start with AND or be empty. Here @p0 is the outlet and @p1 the head office, the
            ' reverse of the other queries.
            Return GetDataTable("SELECT billmast.pt_no, billmast.ptc_name, billdetl.bdc_radorderno, billmast.bm_no, billdetl.bmd_date, billmast.ptc_sex, billmast.age, billmast.bmc_cacr," &
                " prodescription.pdc_desc, scanresult.scan_entdate, billdetl.bdc_radaccepted, COALESCE(scanresult.scan_entered, 'N') AS scan_entered," &
                " COALESCE(scanresult.scan_checked, 'N') AS scan_checked, COALESCE(scanresult.scan_printed, 'N') AS scan_printed, COALESCE(scanresult.src_delivered, 'N') AS src_delivered," &
                " COALESCE(scanresult.src_repstatus, 'N') AS src_repstatus, scanresult.deliveredto, scanresult.deliverytime" &
                " FROM billmast JOIN billdetl ON billdetl.bmc_slno = billmast.bmc_slno" &
                " JOIN prodescription ON prodescription.pd_code = billdetl.pd_code" &
                " JOIN progroup ON progroup.pg_code = prodescription.pg_code" &
                " JOIN procategory ON procategory.pc_code = prodescription.pc_code" &
                " LEFT JOIN scanresult ON scanresult.bmc_slno = billdetl.bmc_slno AND scanresult.bmc_cnt = billdetl.bmc_cnt AND scanresult.pd_code = billdetl.pd_code" &
                " WHERE procategory.pcc_type = 'R' AND billmast.oc_code = @p0 AND billmast.ho_code = @p1 " & filter &
                " ORDER BY billdetl.bmd_date, billmast.bm_no, billdetl.bmc_cnt", outletCode, hoCode)
        End Function

        ''' <summary>
        ''' Lists the head office's type-'R' procedures whose description contains filter, ignoring
        ''' case, sorted by description.
        ''' </summary>
        Public Function GetRadiologyProcedures(ByVal hoCode As String, ByVal filter As String) As DataTable
            ' With an empty filter the pattern becomes '%%', which lists every procedure of the
            ' head office. The % and _ characters typed in the filter act as LIKE wildcards.
            Return GetDataTable("SELECT prodescription.pd_code, prodescription.pdc_desc FROM prodescription JOIN procategory ON procategory.pc_code = prodescription.pc_code" &
                " WHERE procategory.pcc_type = 'R' AND prodescription.ho_code = @p0 AND upper(prodescription.pdc_desc) LIKE '%' || upper(@p1) || '%' ORDER BY prodescription.pdc_desc", hoCode, filter)
        End Function

        ''' <summary>
        ''' Lists the head office's procedure groups by the same case-insensitive contains-match on
        ''' pgc_desc.
        ''' </summary>
        Public Function GetRadiologyProgroup(ByVal hoCode As String, ByVal filter As String) As DataTable
            Return GetDataTable("SELECT pg_code, pgc_desc FROM progroup WHERE ho_code = @p0 AND upper(pgc_desc) LIKE '%' || upper(@p1) || '%' ORDER BY pgc_desc", hoCode, filter)
        End Function

        ''' <summary>
        ''' Filters only on category type, not on head office, so categories of every head office
        ''' are listed.
        ''' </summary>
        Public Function GetProcedureCategory(ByVal type As String) As DataTable
            ' The caller passes the type code, for example 'R' for the radiology categories used
            ' elsewhere in this class.
            Return GetDataTable("SELECT pc_code, pcc_desc FROM procategory WHERE pcc_type = @p0 ORDER BY pcc_desc", type)
        End Function

        ''' <summary>The radiologists marked for a user in a head office.</summary>
        Public Function GetMarkedRadiologists(ByVal userCode As String, ByVal hoCode As String, ByVal filter As String) As DataTable
            ' Only doctors linked to both the user and the head office in markedradiologist are
            ' returned, matched on name the same way as the other lookups.
            Return GetDataTable("SELECT doctor.do_code, doctor.doc_name FROM markedradiologist JOIN doctor ON doctor.do_code = markedradiologist.do_code" &
                " WHERE markedradiologist.us_code = @p0 AND markedradiologist.ho_code = @p1 AND upper(doctor.doc_name) LIKE '%' || upper(@p2) || '%' ORDER BY doctor.doc_name", userCode, hoCode, filter)
        End Function

        Private Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            ' A fresh connection is opened per call and disposed at the end of the Using block.
            ' The adapter's Fill opens and closes it.
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Radiology").ConnectionString)
                Using cmd As New NpgsqlCommand(sql, con)
                    For i As Integer = 0 To values.Length - 1
                        ' The parameter name is built from the position, so values(0) fills @p0.
                        ' The Npgsql type is inferred from the .NET type of each value.
                        cmd.Parameters.AddWithValue("p" & i, values(i))
                    Next
                    Using da As New NpgsqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            ' When nothing matches, the table has its columns but no rows, so callers check
            ' Rows.Count.
            Return dt
        End Function
    End Class
End Namespace

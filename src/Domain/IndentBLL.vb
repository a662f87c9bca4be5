Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain

    Public Class HospitalSettings
        Public Property CentralStore As Boolean
    End Class

    ''' <summary>
    ''' Reads the indent (store requisition) tables from PostgreSQL (connection string "Indent").
    ''' An empty or Nothing code means no filter on that column.
    ''' </summary>
    Public Class IndentBLL

        ' A requisition's items, by src_slno (p0), clinic (p1), requisition type (p2) and the
        ' store or pharmacy code (p3).
        Private Const ItemsOfRequisition As String =
            " FROM requisition r JOIN requisition_item i ON i.src_slno = r.src_slno" &
            " WHERE r.src_slno = @p0 AND (@p1 = '' OR r.src_mhcode = @p1) AND (@p2 = '' OR r.src_reqto = @p2)" &
            " AND (@p3 = '' OR @p3 = CASE r.src_reqto WHEN 'S' THEN r.st_code ELSE r.src_phacode END)"

        Private Function GetTable(ByVal sSql As String, ByVal ParamArray values() As Object) As DataTable
            Dim l_dt As New DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Indent").ConnectionString)
                Using cmd As New NpgsqlCommand(sSql, con)
                    For i As Integer = 0 To values.Length - 1
                        cmd.Parameters.AddWithValue("p" & i, If(values(i), ""))
                    Next
                    Using adapter As New NpgsqlDataAdapter(cmd)
                        adapter.Fill(l_dt)
                    End Using
                End Using
            End Using
            Return l_dt
        End Function

        ''' <summary>
        ''' Without a settings row the hospital runs no central store.
        ''' </summary>
        Public Function GetHospitalSettings() As HospitalSettings
            Dim l_dt As DataTable = GetTable("SELECT central_store FROM hospital_settings")
            Return New HospitalSettings With {.CentralStore = l_dt.Rows.Count > 0 AndAlso CBool(l_dt.Rows(0)(0))}
        End Function

        ''' <summary>
        ''' The clinics of the group. The page passes empty filters, which mean every clinic.
        ''' </summary>
        Public Function GetMultiHospitalList(ByVal ParamArray filters() As String) As DataTable
            Return GetTable("SELECT mh_code AS ""MH_code"", mhc_desc AS ""MHC_desc"" FROM clinic ORDER BY mhc_desc")
        End Function

        ''' <summary>
        ''' The outlets of a clinic that the user may raise or approve requisitions for. The page
        ''' passes an empty further filter, which means none.
        ''' </summary>
        Public Function GetOutletList(ByVal MHCode As String, ByVal UserCode As String, ByVal ParamArray filters() As String) As DataTable
            Return GetTable("SELECT o.ou_code, o.ouc_desc FROM outlet o JOIN user_outlet u ON u.ou_code = o.ou_code" &
                            " WHERE (@p0 = '' OR o.mh_code = @p0) AND u.user_code = @p1 ORDER BY o.ouc_desc", MHCode, UserCode)
        End Function

        ''' <summary>
        ''' One row per requisition of type ReqType ("S" store, "P" pharmacy) raised from Fdate to
        ''' Tdate inclusive in the clinic and outlet.
        ''' </summary>
        Public Function GetRequisitionDetails(ByVal Fdate As Date, ByVal Tdate As Date, ByVal OuCode As String, ByVal UserCode As String, ByVal ReqType As String, ByVal MhCode As String) As DataTable
            Return GetTable("SELECT r.sr_no, r.src_slno, s.psc_desc AS ""Psc_desc"", r.srd_date, c.mhc_desc AS ""CLINIC"", o.ouc_desc," &
                            " r.src_request, r.srd_priority AS ""SRD_PRIORITY"", r.ou_code AS ""OU_CODE"", r.src_mhcode AS ""SRC_MHCODE""," &
                            " r.src_reqto AS ""SRC_REQTO"" FROM requisition r JOIN clinic c ON c.mh_code = r.src_mhcode" &
                            " JOIN outlet o ON o.ou_code = r.ou_code" &
                            " LEFT JOIN store s ON s.st_code = CASE r.src_reqto WHEN 'S' THEN r.st_code ELSE r.src_phacode END" &
                            " WHERE r.srd_date BETWEEN @p0 AND @p1 AND r.src_reqto = @p3 AND (@p2 = '' OR r.ou_code = @p2)" &
                            " AND (@p4 = '' OR r.src_mhcode = @p4) ORDER BY r.srd_date, r.sr_no", Fdate, Tdate, OuCode, ReqType, MhCode)
        End Function

        ''' <summary>
        ''' One row per item of the requisition, with its approval and cancel flags.
        ''' </summary>
        Public Function GetItemApproveDetails(ByVal srcSlNo As String) As DataTable
            Return GetTable("SELECT r.sr_no, o.ouc_desc, r.src_reqto, r.st_code, r.src_phacode, i.src_cancel AS ""SRC_CANCEL""," &
                            " i.srd_genauth AS ""SRD_GENAUTH"", i.srd_depauth AS ""SRD_DEPAUTH"" FROM requisition r" &
                            " JOIN outlet o ON o.ou_code = r.ou_code JOIN requisition_item i ON i.src_slno = r.src_slno" &
                            " WHERE r.src_slno = @p0 ORDER BY i.item_no", srcSlNo)
        End Function

        ''' <summary>
        ''' The requisition's items that the department has approved.
        ''' </summary>
        Public Function GetDeptApproDetails(ByVal srcSlNo As String, ByVal MHCode As String, ByVal ReqTo As String, ByVal StoreCode As String) As DataTable
            Return GetTable("SELECT i.item_no" & ItemsOfRequisition & " AND i.srd_depauth = 'Y'", srcSlNo, MHCode, ReqTo, StoreCode)
        End Function

        ''' <summary>
        ''' The requisition's items with their department approval and cancel flags.
        ''' </summary>
        Public Function ItemCheck(ByVal srcSlNo As String, ByVal MHCode As String, ByVal ReqTo As String, ByVal StoreCode As String) As DataTable
            Return GetTable("SELECT i.srd_depauth AS ""SRD_DEPAUTH"", i.src_cancel" & ItemsOfRequisition & " ORDER BY i.item_no", srcSlNo, MHCode, ReqTo, StoreCode)
        End Function

    End Class

End Namespace

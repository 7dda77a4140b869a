''' <summary>
''' Groups the rows of a source view into the shared display table gdtbDisp, one row per key and
''' MENKUBN pair, and sums the KOSU, URKEIS and MEN_KIN columns. It then sorts the result and counts
''' distinct slips for each group. Each subclass supplies three pieces: the grouping column through
''' fncKeyGet, the display name through fncNmGet, and a matching RowFilter fragment through
''' FilterFormat. That lets the same MainToDisp pipeline serve BUMON, BUNRI, JAN and MEN_STATE_CD
''' breakdowns. SetDENPSU runs only at the end of MainToDisp, because it depends on the rows
''' MainToDisp builds and on their sort order.
''' </summary>
Public MustInherit Class Compute

    Public Sub MainToDisp(ByVal viw As DataView)

        ' gdtbDisp is shared state, so it is emptied here and each call rebuilds the totals from
        ' the given view alone.
        gdtbDisp.Clear()
        Dim dtb As DataTable

        For Each drv As DataRowView In viw
            Dim rowKey As Long = fncKeyGet(drv.Row)
            Dim rowMenKubn As Integer = CInt(drv("MENKUBN"))
            Dim rowIndex(1) As Object
            rowIndex(0) = rowKey
            rowIndex(1) = rowMenKubn
            ' Find needs gdtbDisp's primary key to be the key and MENKUBN columns in this order.
            ' The first source row of a group creates the display row, so TENPO and NAME come from
            ' that first row only.
            Dim row As DataRow = gdtbDisp.Rows.Find(rowIndex)
            If row Is Nothing Then
                row = gdtbDisp.NewRow
                row("PKEY") = rowKey
                row("MENKUBN") = rowMenKubn
                row("TENPO") = CInt(drv("TENPO"))
                row("MENKUBN_NM") = fncMENKUBN_Nm_Get(rowMenKubn)
                row("NAME") = fncNmGet(drv.Row)
                gdtbDisp.Rows.Add(row)
            End If
            ' For a freshly added row these CDec calls need KOSU, URKEIS and MEN_KIN to hold a
            ' number by default, since CDec of DBNull throws. Example: two source rows for key 10,
            ' MENKUBN 1, with KOSU 3 and 2, give one display row with KOSU 5.
            row("KOSU") = CDec(row("KOSU")) + CDec(drv("KOSU"))
            row("URKEIS") = CDec(row("URKEIS")) + CDec(drv("URKEIS"))
            row("MEN_KIN") = CDec(row("MEN_KIN")) + CDec(drv("MEN_KIN"))

        Next

        'PKEY,MENKUBN順に並び変え
        Dim viwDisp As DataView
        viwDisp = gdtbDisp.DefaultView
        ' Clone copies only the schema, so importing through the sorted view rebuilds the table
        ' with its rows physically in PKEY, MENKUBN order. SetDENPSU walks Rows directly and
        ' relies on that order.
        dtb = gdtbDisp.Clone
        viwDisp.Sort = "PKEY, MENKUBN"
        For Each drv As DataRowView In viwDisp
            dtb.ImportRow(drv.Row)
        Next
        gdtbDisp.Clear()
        ' gdtbDisp now refers to the new sorted table, and the old table has been emptied.
        gdtbDisp = dtb

        SetDENPSU(viw)

    End Sub

    Private Sub SetDENPSU(ByVal viw As DataView)

        Dim denpColumns() As String = New String() {"S_DATE", "TENPO", "REGNO", "DENP"}
        ' Starting the previous key at Long.MinValue makes the first row show its key and name.
        Dim pkeyOld As Long = Long.MinValue

        ' The caller's filter is kept so each group's condition is appended to it instead of
        ' replacing it. When the loop ends, the view is left with the last group's filter.
        Dim filter As String = viw.RowFilter
        For Each row As DataRow In gdtbDisp.Rows
            Dim key As Long = CLng(row("PKEY"))
            Dim menkubn As Integer = CInt(row("MENKUBN"))
            viw.RowFilter = filter + String.Format(FilterFormat, key, menkubn)
            ' With distinct set, ToTable returns one row per unique S_DATE, TENPO, REGNO, DENP
            ' combination, so DENPSU counts slips, not source lines.
            Dim dtb As DataTable = viw.ToTable(True, denpColumns)
            row("DENPSU") = dtb.Rows.Count
            ' Only the first row of each key shows the key and name. Example: rows 10/1, 10/2 and
            ' 11/1 get PKEY_DISP values of 10, blank and 11.
            If key <> pkeyOld Then
                pkeyOld = key
                row("PKEY_DISP") = key
                row("NAME_DISP") = row("NAME")
            Else
                row("PKEY_DISP") = String.Empty
                row("NAME_DISP") = String.Empty
            End If
        Next

    End Sub

    Protected MustOverride Function fncNmGet(ByVal row As DataRow) As String
    Protected MustOverride Function fncKeyGet(ByVal row As DataRow) As Long
    Protected MustOverride ReadOnly Property FilterFormat() As String

End Class

Public Class BumonCompute
    Inherits Compute

    Protected Overrides Function fncKeyGet(ByVal row As System.Data.DataRow) As Long
        Return CLng(row("BUMON"))
    End Function
    Protected Overrides Function fncNmGet(ByVal row As System.Data.DataRow) As String
        Return MT2187.fncBUMON_Nm_Get(CInt(row("BUMON")))
    End Function
    Protected Overrides ReadOnly Property FilterFormat() As String
        Get
            ' {0} takes the key and {1} the MENKUBN, and the text is appended after the caller's
            ' filter, which is why it starts with AND.
            Return " AND BUMON = {0} AND MENKUBN={1}"
        End Get
    End Property
End Class

Public Class BunriCompute
    Inherits Compute

    Protected Overrides Function fncKeyGet(ByVal row As System.Data.DataRow) As Long
        Return CLng(row("BUNRI"))
    End Function
    Protected Overrides Function fncNmGet(ByVal row As System.Data.DataRow) As String
        Return MT2187.fncBunri_Nm_Get(CInt(row("BUNRI")))
    End Function
    Protected Overrides ReadOnly Property FilterFormat() As String
        Get
            Return " AND BUNRI = {0} AND MENKUBN={1}"
        End Get
    End Property
End Class

Public Class JanCompute
    Inherits Compute

    Protected Overrides Function fncKeyGet(ByVal row As System.Data.DataRow) As Long
        Return CLng(row("JAN"))
    End Function
    Protected Overrides Function fncNmGet(ByVal row As System.Data.DataRow) As String
        ' Unlike the other name lookups, the JAN lookup also takes the row's TENPO.
        Return MT2187.fncJan_Nm_Get(CLng(row("JAN")), CInt(row("TENPO")))
    End Function
    Protected Overrides ReadOnly Property FilterFormat() As String
        Get
            Return " AND JAN = {0} AND MENKUBN={1}"
        End Get
    End Property
End Class

Public Class StateCompute
    Inherits Compute

    Protected Overrides Function fncKeyGet(ByVal row As System.Data.DataRow) As Long
        Return CLng(row("MEN_STATE_CD"))
    End Function
    Protected Overrides Function fncNmGet(ByVal row As System.Data.DataRow) As String
        Return MT2187.fncMEN_STATE_Nm_Get(CLng(row("MEN_STATE_CD")))
    End Function
    Protected Overrides ReadOnly Property FilterFormat() As String
        Get
            Return " AND MEN_STATE_CD = {0} AND MENKUBN={1}"
        End Get
    End Property
End Class

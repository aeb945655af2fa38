' When the configuration form loads, it reads the saved reader type, fills the controller grid
' from the hotelgate table, and offers four fixed port choices. Errors are resumed past, so a
' failing step doesn't stop the rest of loading.
Imports ADODB
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Konfiguracja_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Refresh()
        ' Falls back to an empty reader type when nothing is saved under Properties.
        RodzajCzytnika = GetSetting(My.Application.Info.Title, "Properties", "RodzajCzytnika", "")

        'Wpisuje listę kontrolerów
        Wpisz_nazwy_kontrolerow()
        '===============================================
        cboPort.Items.Clear()
        ' The port list is fixed and cleared first, so reloading never duplicates entries.
        cboPort.Items.Add("1007")
        cboPort.Items.Add("1008")
        cboPort.Items.Add("1009")
        cboPort.Items.Add("1010")
    End Sub
    Private Sub Wpisz_nazwy_kontrolerow()
        ' With errors skipped, a failed connection or query leaves the grid empty and shows a
        ' message.
        On Error Resume Next

        ' Clearing first keeps repeated loads from duplicating rows.
        Kontrolery.Rows.Clear()
        'Wpisuje listę kontrolerów
        Dim myConn As Connection
        Dim AdoCmd As Recordset

        Dim komenda As String

        komenda = "SELECT * FROM hotelgate ORDER BY Lp"
        myConn = New Connection
        myConn.Open(string_bazy, "", "", -1)
        AdoCmd = New Recordset
        AdoCmd.ActiveConnection = myConn
        AdoCmd.Open(komenda, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic, -1)
        ' Because execution resumes past failures, this one check covers both opening the
        ' connection and running the query.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        Do While AdoCmd.EOF = False
            ' Rows arrive ordered by Lp, each filling its first two cells with Num then Nazwa.
            Kontrolery.Rows.Add(AdoCmd.Fields("Num").Value, AdoCmd.Fields("Nazwa").Value)
            AdoCmd.MoveNext()
        Loop
        AdoCmd.Close()
        myConn.Close()


    End Sub

End Class

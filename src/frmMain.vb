''' <summary>
''' Acts as a launcher menu: each button creates a new instance of one form (frmAttacheRecords,
''' frmDownload, frmItem, frmLocation, frmReport or frmDescription) and shows it modally with
''' ShowDialog, so this window waits until that form closes. No form instance is reused, because
''' every click builds a fresh one. Exit closes this window, and the Load handler does nothing.
''' </summary>
Public Class frmMain
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnUploadRecords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadRecords.Click
        Dim upload As New frmAttacheRecords
        upload.ShowDialog()
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Dim download As New frmDownload
        download.ShowDialog()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItems.Click
        Dim item As New frmItem
        item.ShowDialog()
    End Sub

    Private Sub btnLocations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocations.Click
        Dim location As New frmLocation
        location.ShowDialog()
    End Sub

    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        Dim report As New frmReport
        report.ShowDialog()
    End Sub

    Private Sub btnDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDescription.Click
        Dim descript As New frmDescription
        descript.ShowDialog()
    End Sub
End Class

''' <summary>
''' Adds a news item to haber.xml when the ekle button is clicked. The handler loads the whole file
''' into a DataSet and gives the new thaber row an h_id one above the largest existing one. It fills
''' the other columns from the trimmed text of the five boxes, using the shared txtduzenle_clas
''' instance. It then rewrites the whole file and redirects to the list page.
''' </summary>
Public Class haberekle
    Inherits System.Web.UI.Page
    Dim txtduzenle As New haber_class.txtduzenle_clas
    Protected WithEvents baslik As System.Web.UI.WebControls.TextBox
    Protected WithEvents detay As System.Web.UI.WebControls.TextBox
    Protected WithEvents haber_gorun As System.Web.UI.WebControls.TextBox
    Protected WithEvents kaynak As System.Web.UI.WebControls.TextBox
    Protected WithEvents ekleyen As System.Web.UI.WebControls.TextBox
    Protected WithEvents ekle As System.Web.UI.WebControls.Button

    Private Sub ekle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ekle.Click
        Dim ds As New DataSet
        ds.ReadXml(MapPath("haber.xml"))
        Dim dr As DataRow = ds.Tables("thaber").NewRow()
        ' Yeni haberin numarasi en buyuk numaranin bir fazlasi
        Dim enbuyuk As Integer = 0
        For Each satir As DataRow In ds.Tables("thaber").Rows
            ' If every h_id is 1 or 2, enbuyuk ends at 2 and the new row gets 3; with no rows it
            ' gets 1. CInt throws on an h_id that is not numeric, so nothing is saved.
            enbuyuk = Math.Max(enbuyuk, CInt(satir("h_id")))
        Next
        dr("h_id") = enbuyuk + 1
        dr("h_baslik") = txtduzenle.txtduzenle(baslik)
        dr("h_detay") = txtduzenle.txtduzenle(detay)
        dr("h_gorun") = txtduzenle.txtduzenle(haber_gorun)
        dr("h_kaynak") = txtduzenle.txtduzenle(kaynak)
        dr("h_ekleyen") = txtduzenle.txtduzenle(ekleyen)
        ds.Tables("thaber").Rows.Add(dr)
        ' WriteXml replaces the file with the full DataSet, so the existing rows are written out
        ' again together with the new one.
        ds.WriteXml(MapPath("haber.xml"))
        Response.Redirect("webform1.aspx")
    End Sub
End Class

Namespace haber_class
    Public Class txtduzenle_clas
        ' Kutudaki metni bastaki ve sondaki bosluklardan arindirir
        Public Function txtduzenle(ByVal kutu As System.Web.UI.WebControls.TextBox) As String
            Return kutu.Text.Trim()
        End Function
    End Class
End Namespace

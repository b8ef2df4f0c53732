Public Class _default
    Inherits System.Web.UI.Page
    Public tarih As String
    Public baslik As String
    Public ekleyen As String
    Public kaynak As String
    Public detay As String
    Public resim As String


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents Haber_Sayisi As System.Web.UI.WebControls.Label

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Haber Listelerini alma

        Dim Haber_Listesi As New DataSet
        Dim dw As DataView
        Dim sec As Short
        Short.TryParse(Request.QueryString("tur"), sec)

        Haber_Listesi.Tables.Add("thaber").Columns.Add("h_id", GetType(Integer))
        Haber_Listesi.ReadXml(Server.MapPath("haber.xml"), XmlReadMode.InferSchema)
        Haber_Sayisi.Text = "Sitemizde " & Haber_Listesi.Tables("thaber").Rows.Count.ToString() & " &nbsp;Haber Bulunmaktadir"
        dw = New DataView(Haber_Listesi.Tables("thaber"))
        dw.Sort = "h_id"

        DataGrid1.DataSource = dw
        DataGrid1.DataBind()

    End Sub

End Class

''' <summary>
''' Edits one news record stored in haber.xml. On the first request it reads the file, finds the row
''' whose h_id matches the id query string, and fills the form from it. On submit it reads the file
''' again, finds the row by the id held in tid, stores each edited field after passing it through
''' txtduzenle, and saves the whole file. The two handlers share only the file and the tid textbox,
''' so tid is what ties a submit to its record.
''' </summary>
Public Class h_duzenle
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Used only by gonder_Click, to turn each textbox into the value stored in the row.
    ''' </summary>
    Dim txtduzenle As New haber_class.txtduzenle_clas
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents RequiredFieldValidator1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents baslik As System.Web.UI.WebControls.TextBox
    Protected WithEvents tid As System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents detay As System.Web.UI.WebControls.TextBox
    Protected WithEvents haber_gorun As System.Web.UI.WebControls.TextBox
    Protected WithEvents rbaslik As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ekleyen As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents lhata As System.Web.UI.WebControls.Label
    Protected WithEvents kaynak As System.Web.UI.WebControls.TextBox
    Protected WithEvents gonder As System.Web.UI.WebControls.Button

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DataSet
        ' MOdtileri Alma

        Dim strhaber_id As Integer
        Try


            ' A missing or non-numeric id makes CInt throw, so the Catch below writes the message
            ' and the form stays empty.
            strhaber_id = CInt(Request.QueryString("id"))
            ds = New DataSet
            ds.ReadXml(MapPath("haber.xml"))

            ' Filling only on the first request keeps a postback from overwriting the user's edits
            ' before gonder_Click reads them.
            If Not Page.IsPostBack Then
                Dim dw As New DataView(ds.Tables("thaber"))
                dw.Sort = "h_id"
                Dim bul As Integer
                ' Find needs the Sort set above and returns -1 when no row has this id, so
                ' dw.Item(bul) then throws into the Catch.
                bul = dw.Find(strhaber_id)
                tid.Text = dw.Item(bul)("h_id")

                baslik.Text = dw.Item(bul).Item("h_baslik").ToString()

                detay.Text = dw.Item(bul).Item("h_detay").ToString()
                haber_gorun.Text = dw.Item(bul).Item("h_gorun").ToString()
                ekleyen.Text = dw.Item(bul).Item("h_ekleyen").ToString()
                Image1.ImageUrl = "resim/" & dw.Item(bul).Item("h_resmi").ToString
                Me.DataBind()
                kaynak.Text = dw.Item(bul).Item("h_kaynak")
            End If
        Catch ex As Exception
            Response.Write("<br> Hata Meynade Geldi" & Server.HtmlEncode(ex.Message))
        End Try


    End Sub

    Private Sub gonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gonder.Click
        Try
            Dim ds As New DataSet

            ds.ReadXml(MapPath("haber.xml"))
            Dim dc As DataColumn
            Dim dr As DataRow
            dc = ds.Tables("thaber").Columns("h_id")
            Dim pk(1) As DataColumn
            pk(0) = dc
            ' Rows.Contains and Rows.Find below need a primary key on the table.
            ds.Tables("thaber").PrimaryKey = pk

            ' With an unknown id nothing is saved, yet the redirect still runs.
            If (ds.Tables("thaber").Rows.Contains(tid.Text)) Then
                dr = ds.Tables("thaber").Rows.Find(tid.Text)
                ds.Tables("thaber").BeginInit()
                dr("h_baslik") = txtduzenle.txtduzenle(baslik)
                dr("h_detay") = txtduzenle.txtduzenle(detay)
                dr("h_gorun") = txtduzenle.txtduzenle(haber_gorun)
                dr("h_kaynak") = txtduzenle.txtduzenle(kaynak)
                dr("h_ekleyen") = txtduzenle.txtduzenle(ekleyen)
                ds.Tables("thaber").EndInit()
                ' WriteXml rewrites the entire file from the DataSet, not just the edited row.
                ds.WriteXml(MapPath("haber.xml"))

            End If

            Response.Redirect("haberekle.aspx")
        Catch ex As Exception
            Response.Write("<br>" & ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Clears only the editable fields; tid keeps its value, so a later submit still updates the
    ''' same record.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        baslik.Text = ""

        detay.Text = ""
        haber_gorun.Text = ""
        kaynak.Text = ""
        ekleyen.Text = ""

    End Sub
End Class

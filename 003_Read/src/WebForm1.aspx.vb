''' <summary>
''' Serves a page that, on each load, checks the server address typed into ServerId against a
''' space-separated list from application settings, then points the xmldasrv Service at it and reads
''' three fixed simulated items in one Read call. The request options ask for error text, item names
''' and timestamps in the reply. The reply list is copied slot by slot into three rows of name,
''' value, quality and timestamp labels, and the first returned error goes to ErrText.
''' </summary>
Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the service URL; Page_Load checks it against the allowed list before assigning it to
    ''' Service.Url.
    ''' </summary>
    Protected WithEvents ServerId As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Item1Name As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item1Value As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item1Quality As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item1Timestamp As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item2Name As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item2Value As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item2Quality As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item2Timestamp As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item3Name As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item3Value As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item3Quality As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Item3Timestamp As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Shows only the text of the first error from Read, and is left unchanged when there is none.
    ''' </summary>
    Protected WithEvents ErrText As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnRefresh As Global.System.Web.UI.WebControls.Button

    'The following placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, including postbacks, so each refresh issues a new Read.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Service As xmldasrv.Service = New xmldasrv.Service
        Dim Req As xmldasrv.RequestOptions
        Dim ItemsToRead As xmldasrv.ReadRequestItemList
        Dim Items As xmldasrv.ReplyItemList
        Dim Errors() As xmldasrv.OPCError
        Dim ReplyBase As xmldasrv.ReplyBase
        Dim Item As xmldasrv.ItemValue
        ' Only a server named in the Servers setting of Web.config is called.
        If Array.IndexOf(System.Web.Configuration.WebConfigurationManager.AppSettings("Servers").Split(" "c), ServerId.Text) < 0 Then
            ' Status 403 ends the request before any call; with setting "a b" and ServerId "c",
            ' IndexOf returns -1 and this throws.
            Throw New HttpException(403, "The server is not one of the servers this page may call.")
        End If
        Service.Url = ServerId.Text


        Req = New xmldasrv.RequestOptions()
        ' The reply carries ItemName and Timestamp only because of ReturnItemName and
        ' ReturnItemTime, and the labels below read both.
        Req.ReturnErrorText = True
        Req.ReturnItemName = True
        Req.ReturnItemTime = True

        ItemsToRead = New xmldasrv.ReadRequestItemList()
        ' Upper bound 2 gives three slots, indexes 0 to 2, and each slot is constructed before its
        ' name is set.
        ItemsToRead.Items = New xmldasrv.ReadRequestItem(2) {}
        ItemsToRead.Items(0) = New xmldasrv.ReadRequestItem()
        ItemsToRead.Items(0).ItemName = "SimulatedData.Ramp"
        ItemsToRead.Items(1) = New xmldasrv.ReadRequestItem()
        ItemsToRead.Items(1).ItemName = "SimulatedData.Random"
        ItemsToRead.Items(2) = New xmldasrv.ReadRequestItem()
        ItemsToRead.Items(2).ItemName = "SimulatedData.Sine"

        ' Items and Errors are read after the call as the reply and error lists; reply slot 0 is
        ' taken to match the first requested name.
        ReplyBase = Service.Read(Req, ItemsToRead, Items, Errors)

        If Not Errors Is Nothing AndAlso Errors.Length > 0 Then
            ErrText.Text = Errors(0).Text
        End If

        Item1Name.Text = Items.Items(0).ItemName
        Item = Items.Items(0)
        ' A Nothing ResultID marks a successful read; otherwise only the name label changes and
        ' the other three keep their earlier text.
        If Item.ResultID Is Nothing Then
            Item1Value.Text = Item.Value.ToString
            ' With no Quality object the page shows "good"; otherwise it shows the qualityBits
            ' member name, such as badCommFailure.
            If Item.Quality Is Nothing Then
                Item1Quality.Text = "good"
            Else
                Item1Quality.Text = Item.Quality.QualityField.ToString
            End If
            Item1Timestamp.Text = Item.Timestamp.ToString
        End If

        Item2Name.Text = Items.Items(1).ItemName
        Item = Items.Items(1)
        If Item.ResultID Is Nothing Then
            Item2Value.Text = Item.Value.ToString
            If Item.Quality Is Nothing Then
                Item2Quality.Text = "good"
            Else
                Item2Quality.Text = Item.Quality.QualityField.ToString
            End If
            Item2Timestamp.Text = Item.Timestamp.ToString
        End If

        Item3Name.Text = Items.Items(2).ItemName
        Item = Items.Items(2)
        If Item.ResultID Is Nothing Then
            Item3Value.Text = Item.Value.ToString
            If Item.Quality Is Nothing Then
                Item3Quality.Text = "good"
            Else
                Item3Quality.Text = Item.Quality.QualityField.ToString
            End If
            Item3Timestamp.Text = Item.Timestamp.ToString
        End If

    End Sub

End Class

Imports System.Web
Imports Cylaza.Sysatro.CAS.Domain

Partial Public Class OP_TestBilled
    Inherits System.Web.UI.Page

    Private _patientLogBll As New PatientLogBLL
    ''' <summary>
    ''' Replaced on each GetData call with the rows returned for the requested patient and date
    ''' range.
    ''' </summary>
    Private _dt As New DataTable
    Private _genFun As New GenFunction
    Private mhcode As String = ""
    Private searchname As String = ""
    Private frmval As String = ""
    Private toval As String = ""
    Protected Sub butsearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butsearch.Click
        GetData()

    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            _genFun.CheckSession()
            ' Both client scripts are registered on every load, postbacks included, so they run
            ' again after each search.
            _genFun.RunScript(Me, "setPageNation()", False)
            _genFun.RunScript(Me, "dateload()", False)
            If Not IsPostBack Then
                ' On the first request the range covers the 90 days up to today. The invariant
                ' dd/MM/yyyy text matches the format GetData parses.
                Me.txtfrom.Value = Date.Now.Date.AddDays(-90).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                Me.txtto.Value = Date.Now.Date.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                GetData()

            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    Public Sub GetData()
        Try
            Dim fromdate As New Date
            Dim todate As New Date
            _genFun.ConvertToDate(Me.txtfrom.Value, fromdate, "dd/MM/yyyy")
            _genFun.ConvertToDate(Me.txtto.Value, todate, "dd/MM/yyyy")
            ' Request("PT_NO") looks the key up in the query string, form, cookies and server
            ' variables, in that order.
            _dt = _patientLogBll.gettestbills(Request("PT_NO"), fromdate, todate)
            Me.rptbillt.DataSource = _dt
            Me.rptbillt.DataBind()
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
End Class

' Shows doctor call indications for a date range in a repeater and saves a cancel flag for each
' row. Page_Load checks the session and registers the client paging and date scripts on every
' request. On the first request it also sets both date boxes to today and calls Search. Search
' parses the dd/MM/yyyy boxes, loads a DataTable from the business layer and binds it. Saving
' reads the bound rows back into DTOs and sends them in one call. Each outcome is reported through
' client-side ShowError scripts, and exceptions are logged.
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Globalization
Imports System.Web.Configuration
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

Public Class OP_DoctorWiseCallIndication
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Dim _genFun As New GenFunction
    Dim OPDoctorWiseCalls As New OPDoctorWiseCallIndicationBLL
    Dim frmval As String = ""
    Dim toval As String = ""
    Dim Mode As String
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            _genFun.CheckSession()
            _genFun.RunScript(Me, "setPageNation();", False)
            _genFun.RunScript(Me, "dateload();", False)
            ' Defaults are set only on the first request, so the dates a user typed survive
            ' postbacks.
            If Not IsPostBack Then
                txtfrom.Value = DateTime.Now.Date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                txtto.Value = DateTime.Now.Date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                lbdate.Text = DateTime.Now.Date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Search()
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    Private Sub RunScript(ByVal Script As String)
        ' The key joins the current second with a Rnd value, which differs between calls. Blocks
        ' registered under a repeated key for the same type are emitted only once, so an
        ' unchanging key could drop a second message.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

    Protected Sub butsearch_Click(sender As Object, e As EventArgs) Handles butsearch.Click
        Search()
    End Sub

    Protected Sub btnsave_Click(sender As Object, e As EventArgs) Handles btnsave.Click

        Dim fromdate As DateTime
        Dim OpDoctorWiseCallDtolist As New List(Of OPDoctorWiseCallIndicationDto)
        Dim res As Boolean = False
        Dim todate As DateTime
        Dim dostr As String
        Dim doc As String

        Try

            ' A row is saved only when both its hidden doctor code and its date label are
            ' non-empty. Other rows are skipped silently.
            For i = 0 To rptdoccall.Items.Count - 1

                doc = DirectCast(rptdoccall.Items(i).FindControl("hiddoctor"), HtmlInputHidden).Value
                If doc <> "" Then
                    dostr = DirectCast(rptdoccall.Items(i).FindControl("lbldate"), Label).Text
                    If dostr <> "" Then
                        Dim dod As New DateTime()
                        ' The parsed date is read back from dod, so the label must hold dd/MM/yyyy
                        ' text, for example 05/03/2024.
                        _genFun.ConvertToDate(dostr, dod, "dd/MM/yyyy")

                        Dim dto As New OPDoctorWiseCallIndicationDto()

                        dto.DOD_DATE = dod
                        dto.DO_CODE = doc
                        ' If either session value is missing, ToString throws and the catch logs it
                        ' and shows the failure.
                        dto.MH_CODE = Session("HoCode").ToString
                        dto.US_CODE = Session("UserCode").ToString
                        ' A ticked cancel box is sent as "Y" and an unticked one as "N".
                        If DirectCast(rptdoccall.Items(i).FindControl("chkcancel"), CheckBox).Checked = True Then
                            dto.DOC_CANCEL = "Y"
                        Else
                            dto.DOC_CANCEL = "N"
                        End If
                        OpDoctorWiseCallDtolist.Add(dto)
                    End If
                End If
            Next

            ' The list goes to the business layer even when empty. Its Boolean result alone picks
            ' the message shown.
            res = OPDoctorWiseCalls.SaveDoctorWiseCallIndication(OpDoctorWiseCallDtolist, fromdate, todate)

            If res = True Then
                RunScript("ShowError('Info','Saved Successfully');")
            Else
                RunScript("ShowError('Info','Failed to Save');")
            End If


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Info','Failed to Save');")

        End Try

    End Sub
    Public Function Search() As Boolean
        Try

            Dim fromdate As DateTime
            Dim todate As DateTime


            _genFun.ConvertToDate(txtfrom.Value, fromdate, "dd/MM/yyyy")
            _genFun.ConvertToDate(txtto.Value, todate, "dd/MM/yyyy")

            Dim DocCallIndicationBll As New OPDoctorWiseCallIndicationBLL
            Dim DocCallInddt As DataTable = DocCallIndicationBll.loaddata(fromdate, todate)
            ' With no rows, an empty string is bound. It enumerates to zero items, which clears
            ' rows left from an earlier search.
            If DocCallInddt.Rows.Count > 0 Then
                rptdoccall.DataSource = DocCallInddt
                rptdoccall.DataBind()
            Else
                rptdoccall.DataSource = ""
                rptdoccall.DataBind()
            End If
            ' Exceptions return False after logging. The repeater then keeps whatever it held
            ' before.
            Return True

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

End Class

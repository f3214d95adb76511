' Code-behind of ~/TV/TokenCall.aspx: today's waiting tokens of one kind (CallFrom), the user's counter room,
' and calling a token, marking it arrived or skipping it with a reason.
Public Class TV_TokenCall
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected form1 As HtmlForm
    Protected ScriptMgr As ScriptManager
    Protected UpdPnl As UpdatePanel
    Protected lblHeader, DivTokens, divCounterSetReset, lblTotTknCnt As HtmlGenericControl
    Protected hdnTokengenType, hidTokenPopUp, hidDfltCounter, hdnTokenSlno, hdnTokencallno, hdnTokenTYpee As HtmlInputHidden
    Protected CMBOPcounterRooms As HtmlSelect
    Protected txtSkip As HtmlTextArea
    Protected WithEvents btnArrived As ImageButton
    Protected WithEvents btnServSkip, btnServCall, btnSetResetCounter As Button

    ' Fills the screen on every load, after the postback's handler has done its work.
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreRender
        ' Request(...) looks in the query string and then the form, so CallFrom also arrives on
        ' postbacks to the same URL; the one value names the header, filters the tokens and keys
        ' the user's counter row.
        Dim callFrom As String = Request("CallFrom")
        lblHeader.InnerText = callFrom & " Token Call"
        ' Lists only this hospital's rows of this kind dated today with Status 'W', in SlNo order;
        ' PreRender runs after the click handlers, so a token a handler just called is already
        ' left out.
        Dim tokens As DataTable = Db("SELECT SlNo, TokenNo, TokenType FROM Tokens WHERE HoCode=@p0 AND TokenType=@p1 AND TokenDate=CURDATE() AND Status='W' ORDER BY SlNo", Session("HoCode"), callFrom)
        Dim items As New StringBuilder()
        For Each row As DataRow In tokens.Rows
            ' Each item passes SlNo, TokenNo and TokenType to the page script's CallToken and
            ' shows TokenNo as its text, e.g. CallToken('12', 'T-1', 'OP') showing T-1.
            items.AppendFormat("<div class=""TokenItem"" onclick=""CallToken('{0}', '{1}', '{2}');"">{1}</div>", row("SlNo"), HttpUtility.HtmlEncode(row("TokenNo")), HttpUtility.HtmlEncode(row("TokenType")))
        Next
        DivTokens.InnerHtml = items.ToString()
        lblTotTknCnt.InnerText = tokens.Rows.Count.ToString()

        ' Rebuilt on every request; the leading "Select" item has an empty value, which the set
        ' handler reads as no room chosen.
        CMBOPcounterRooms.Items.Clear()
        CMBOPcounterRooms.Items.Add(New ListItem("Select", ""))
        For Each row As DataRow In Db("SELECT RoomCode, RoomName FROM CounterRooms WHERE HoCode=@p0 ORDER BY RoomCode", Session("HoCode")).Rows
            CMBOPcounterRooms.Items.Add(New ListItem(row("RoomName"), row("RoomCode")))
        Next
        Dim counter As DataTable = Db("SELECT RoomCode FROM UserCounters WHERE HoCode=@p0 AND UserCode=@p1 AND TokenType=@p2", Session("HoCode"), Session("UserCode"), callFrom)
        ' No UserCounters row gives "", which every handler reads as no counter set; a row with
        ' TR2 puts TR2 here, preselects TR2 in the list and labels the button "Reset".
        hidDfltCounter.Value = If(counter.Rows.Count = 0, "", counter.Rows(0)("RoomCode"))
        CMBOPcounterRooms.Value = hidDfltCounter.Value
        divCounterSetReset.InnerText = If(hidDfltCounter.Value = "", "Set", "Reset")
    End Sub

    ' Set or reset the user's counter room; the event argument carries HoCode|UserCode|token kind from the head script.
    Private Sub btnSetResetCounter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetResetCounter.Click
        ' Expects exactly HoCode|UserCode|kind, read as parts 0 to 2.
        Dim args() As String = Request.Form("__EVENTARGUMENT").Split("|"c)
        ' The posted hidden value decides the action: any room already set means this click
        ' deletes the row, whatever the list shows; otherwise a room must be chosen before it is
        ' stored.
        If hidDfltCounter.Value <> "" Then
            Db("DELETE FROM UserCounters WHERE HoCode=@p0 AND UserCode=@p1 AND TokenType=@p2", args(0), args(1), args(2))
        ElseIf CMBOPcounterRooms.Value = "" Then
            ShowMessage("Select Counter Room")
        Else
            Db("REPLACE INTO UserCounters (HoCode, UserCode, TokenType, RoomCode) VALUES (@p0, @p1, @p2, @p3)", args(0), args(1), args(2), CMBOPcounterRooms.Value)
        End If
    End Sub

    Private Sub btnServCall_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnServCall.Click
        ' A token can be called only once a counter room is set; the call stores that room and the
        ' user, and the called number goes to hidTokenPopUp.
        If hidDfltCounter.Value = "" Then
            ShowMessage("Set Counter Room")
        Else
            Db("UPDATE Tokens SET Status='C', RoomCode=@p0, CalledBy=@p1 WHERE SlNo=@p2 AND TokenType=@p3", hidDfltCounter.Value, Session("UserCode"), hdnTokenSlno.Value, hdnTokenTYpee.Value)
            hidTokenPopUp.Value = hdnTokencallno.Value
        End If
    End Sub

    Private Sub btnArrived_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btnArrived.Click
        Db("UPDATE Tokens SET Status='A' WHERE SlNo=@p0", hdnTokenSlno.Value)
        hidTokenPopUp.Value = ""
    End Sub

    Private Sub btnServSkip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnServSkip.Click
        ' Trimming makes a reason of only spaces count as empty, so it is refused and the token
        ' keeps its status.
        If txtSkip.Value.Trim() = "" Then
            ShowMessage("Enter Skip Reason")
        Else
            Db("UPDATE Tokens SET Status='S', SkipReason=@p0 WHERE SlNo=@p1", txtSkip.Value.Trim(), hdnTokenSlno.Value)
            hidTokenPopUp.Value = ""
            txtSkip.Value = ""
        End If
    End Sub

    ' The head script's SetRoom posts HoCode|UserCode|token kind as the event argument: register it for event validation.
    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        ' The value must equal exactly what is posted as __EVENTARGUMENT for btnSetResetCounter,
        ' or ASP.NET event validation rejects that postback; registration is allowed only during
        ' Render.
        ClientScript.RegisterForEventValidation(btnSetResetCounter.UniqueID, Session("HoCode") & "|" & Session("UserCode") & "|" & Request("CallFrom"))
        MyBase.Render(writer)
    End Sub

    Private Sub ShowMessage(ByVal text As String)
        ' Going through ScriptManager lets the message script run after async UpdatePanel
        ' postbacks as well as full loads.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "Message", "ShowMessage('" & text & "');", True)
    End Sub

    ' Runs one statement with the values as @p0, @p1, ... and returns what it reads.
    Private Function Db(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim result As New DataTable()
        ' Each call opens and disposes its own connection; the values are bound by position as
        ' @p0, @p1, ...
        Using con As New MySqlConnection(ConfigurationManager.ConnectionStrings("TokenCall").ConnectionString), cmd As New MySqlCommand(sql, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            con.Open()
            ' For UPDATE, DELETE and REPLACE the reader has no result set, so the returned table
            ' is empty.
            result.Load(cmd.ExecuteReader())
        End Using
        Return result
    End Function
End Class

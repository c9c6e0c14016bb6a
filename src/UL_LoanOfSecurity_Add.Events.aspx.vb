Partial Public Class UL_LoanOfSecurity_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds a client script that opens /Includes/UL_Address.aspx as a modal dialog. The dialog
    ''' receives the current address from HDNHDNAddress and the read-only flag. The script writes
    ''' the dialog's returned str back into HDNHDNAddress, so the edited address reaches the server
    ''' on the next postback.
    ''' </summary>
    Private Sub ADDAddress_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADDAddress.ServerClick
        Try
            ' The value is passed through FnChangeAttrib and stored back before the script is
            ' registered, because the script reads the field on the client after the page renders.
            HDNHDNAddress.Value = FnChangeAttrib(HDNHDNAddress.Value)
            ' The read-only flag is only ever set to "Y" here. For any other ToolTxt value the
            ' hidden field keeps whatever value it already had.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then HDNHDNAdddressReadOnly.Value = "Y"
            Dim strScript As String
            strScript = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();argobject.strtag=document.getElementById('HDNHDNAdddressReadOnly').value; argobject.str=document.getElementById('HDNHDNAddress').value; objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');document.getElementById('HDNHDNAddress').value=objAdd.str;document.getElementById('ADDAddress').focus();</script>"
            RegisterStartupScript("Address", strScript)
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the address handler for the interest parameters dialog at
    ''' /Includes/UL_IntParam.aspx. The read-only flag is not kept in a hidden field here: strTag is
    ''' written straight into the script as a quoted literal. It can only be "" or "Y", so it cannot
    ''' break the quoting.
    ''' </summary>
    Private Sub BTNBTNInterestParameters_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNBTNInterestParameters.ServerClick
        Try
            HDNInterestParameters.Value = FnChangeAttribute(HDNInterestParameters.Value)
            Dim strTag As String = ""
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then strTag = "Y"
            Dim strScript As String
            strScript = "<script language='javascript'>var objInt=new Object(); var argobject=new Object();argobject.strtag='" & strTag & "'; argobject.str=document.getElementById('HDNInterestParameters').value; objInt=window.showModalDialog('/Includes/UL_IntParam.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');document.getElementById('HDNInterestParameters').value=objInt.str;document.getElementById('BTNBTNInterestParameters').focus();</script>"
            RegisterStartupScript("InterestParameters", strScript)
        Catch ex As Exception
            THEMEPROCBSFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = THEMEPROCBSFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class

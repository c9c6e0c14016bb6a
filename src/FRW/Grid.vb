Namespace Global.AdvanceGrid
    ''' <summary>
    ''' The entry grid of the pages: rows the user adds (btnAddToGRD&lt;id&gt; calls fnGrdAdd), edits and
    ''' deletes in the browser. Markup names the columns, Columns="name:Caption,…" (lower-case names).
    ''' The grid travels as four hidden fields that TTScript.js keeps up to date: &lt;ID&gt;_GrdXml
    ''' (&lt;GRID&gt;&lt;ROW&gt;&lt;rowid/&gt;&lt;name/&gt;…&lt;/ROW&gt;&lt;/GRID&gt;, rowid set on stored rows), &lt;ID&gt;_TotXml
    ''' (sums of the TotCols columns), &lt;ID&gt;_DelRows (rowids of stored rows deleted, comma-separated)
    ''' and &lt;ID&gt;_GridRecCnt.
    ''' </summary>
    Public Class EntryGrid
        Inherits WebControl

        Public Property Columns As String = ""
        Public Property TotCols As String = ""
        Public Property GetGridXml As String = ""
        Public Property GetTotXml As String = ""
        Public Property GetDelRows As String = ""
        Public Property GetRecCnt As Integer

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Table)
        End Sub

        Public Sub ClearGrid()
            GetGridXml = ""
            GetTotXml = ""
            GetDelRows = ""
            GetRecCnt = 0
        End Sub

        ''' <summary>The posted hidden fields, when the form carries them, are the grid's state.</summary>
        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            If Page.Request.Form(ClientID & "_GrdXml") Is Nothing Then Exit Sub
            GetGridXml = Page.Request.Form(ClientID & "_GrdXml")
            GetTotXml = Page.Request.Form(ClientID & "_TotXml")
            GetDelRows = Page.Request.Form(ClientID & "_DelRows")
            Integer.TryParse(Page.Request.Form(ClientID & "_GridRecCnt"), GetRecCnt)
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddAttribute(HtmlTextWriterAttribute.Class, "grid")
            writer.AddAttribute("data-cols", Columns)
            writer.AddAttribute("data-tot", TotCols)
            If Not IsEnabled Then writer.AddAttribute("data-off", "y")
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.Write("<tr>")
            For Each StrCol As String In Split(Columns, ",")
                writer.Write("<th>" & HttpUtility.HtmlEncode(Mid(StrCol, InStr(StrCol, ":") + 1)) & "</th>")
            Next
            writer.Write("<th></th></tr>")
        End Sub

        Public Overrides Sub RenderEndTag(ByVal writer As HtmlTextWriter)
            MyBase.RenderEndTag(writer)
            For Each StrPart As String In {"GrdXml", "TotXml", "DelRows", "GridRecCnt"}
                writer.Write("<input type=""hidden"" id=""{0}_{1}"" name=""{0}_{1}"" value=""{2}"" />", ClientID, StrPart, HttpUtility.HtmlAttributeEncode(If(StrPart = "GrdXml", GetGridXml, If(StrPart = "TotXml", GetTotXml, If(StrPart = "DelRows", GetDelRows, CStr(GetRecCnt)))) & ""))
            Next
        End Sub
    End Class
End Namespace

Namespace Global.THEMEPROCBS
    ''' <summary>The entry grid under the product's older name.</summary>
    Public Class Grid : Inherits AdvanceGrid.EntryGrid
    End Class
End Namespace

Namespace Global.TTDateWeb
    ''' <summary>The date box under the name the Arbitration page casts it to.</summary>
    Public Class TTDateControl : Inherits TTControl.TTDateWeb
    End Class
End Namespace

''' <summary>The multi-line text box (MUL…) under the name the Arbitration page casts it to.</summary>
Public Class multiline : Inherits TextBox
    Public Sub New()
        TextMode = TextBoxMode.MultiLine
    End Sub
End Class

''' <summary>Declared by the Arbitration page and never used.</summary>
Public Class clsWSHandler
End Class

Imports System.IO
Imports System.Globalization
Imports TTDataAccess.FRW.TTDataAccess

Namespace Global.WELNONOFRW.FRW.TTDeveloper

    ''' <summary>
    ''' String helpers: resource texts from FRW_tResource and XML to DataSet.
    ''' </summary>
    Public Class StrManip

        ''' <summary>
        ''' Returns the text stored for Key and ResType, preferring the row of language Lang. A key
        ''' that is not stored returns "", so the caller keeps its own default text.
        ''' </summary>
        Public Function FNReadResource(ByVal Key As String, ByVal Lang As String, ByVal ResType As String) As String
            Try
                Dim ObjVal As Object = DAComCon.FnExecute("SELECT ResValue FROM FRW_tResource WHERE ResKey = @p0 AND ResType = @p1 ORDER BY CASE WHEN LangId = @p2 THEN 0 ELSE 1 END LIMIT 1", Key, ResType, If(Lang, ""))
                Return If(ObjVal Is Nothing OrElse IsDBNull(ObjVal), "", CStr(ObjVal))
            Catch
                Throw
            End Try
        End Function

        ''' <summary>Reads an XML string into a DataSet; attributes become attribute columns.</summary>
        Public Function FnXMLToDS(ByVal StrXML As String, Optional ByVal StrSchema As String = "") As DataSet
            Try
                Dim dsXML As New DataSet
                If StrSchema <> "" Then dsXML.ReadXmlSchema(New StringReader(StrSchema))
                dsXML.ReadXml(New StringReader(StrXML))
                Return dsXML
            Catch
                Throw
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Encodes free text for the request XML and the database: HTML entities, line breaks as
    ''' character references, so the encoded text has no markup, quote or raw line break.
    ''' Decode is its inverse.
    ''' </summary>
    Public Class Encoder
        Public Function Encode(ByVal StrText As String) As String
            Return HttpUtility.HtmlEncode(If(StrText, "")).Replace(vbCr, "&#13;").Replace(vbLf, "&#10;")
        End Function

        Public Function Decode(ByVal StrText As String) As String
            Return HttpUtility.HtmlDecode(If(StrText, ""))
        End Function
    End Class
End Namespace

Namespace Global.WELNONOFRW.FRW.TTXMLMessage

    ''' <summary>
    ''' The message between a page and the business layer:
    ''' &lt;MESSAGE&gt;&lt;ENTITY&gt;&lt;evUsrId&gt;…&lt;/evUsrId&gt;…&lt;/ENTITY&gt;&lt;DETAIL&gt;(the DataSet with
    ''' its schema)&lt;/DETAIL&gt;&lt;ERRMSG&gt;…&lt;/ERRMSG&gt;&lt;/MESSAGE&gt;. The entity collection keeps its
    ''' order, each item an element named NAME holding INNERTEXT.
    ''' </summary>
    Public Class clsXMLMessage

        Public Function FuncSetXMLString(ByVal ColnEntVar() As Collection, ByVal dsFlds As DataSet, ByVal StrErrMsg As String) As String
            Try
                Dim XDoc As New XmlDocument
                Dim XRoot As XmlElement = XDoc.AppendChild(XDoc.CreateElement("MESSAGE"))
                Dim XEnt As XmlElement = XRoot.AppendChild(XDoc.CreateElement("ENTITY"))
                Dim XPart As New XmlDocument
                If Not ColnEntVar Is Nothing Then
                    For Each ColItem As Collection In ColnEntVar
                        If Not ColItem Is Nothing Then XEnt.AppendChild(XDoc.CreateElement(ColItem("NAME"))).InnerText = ColItem("INNERTEXT") & ""
                    Next
                End If
                If Not dsFlds Is Nothing Then
                    Dim SWriter As New StringWriter
                    dsFlds.WriteXml(SWriter, XmlWriteMode.WriteSchema)
                    XPart.LoadXml(SWriter.ToString)
                    XRoot.AppendChild(XDoc.ImportNode(XPart.DocumentElement, True))
                End If
                XPart.LoadXml(If(String.IsNullOrEmpty(StrErrMsg), "<ERRMSG></ERRMSG>", StrErrMsg))
                XRoot.AppendChild(XDoc.ImportNode(XPart.DocumentElement, True))
                Return XDoc.OuterXml
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Loads a message back into the entity collection, the DataSet and the ERRMSG. Given a
        ''' schema, the DataSet takes its tables and column types from it; otherwise from the schema
        ''' the message carries.
        ''' </summary>
        Public Function FuncGetXMLString(ByVal StrXML As String, ByRef ColnEntVar() As Collection, ByRef dsFlds As DataSet, ByRef StrErrMsg As String, Optional ByVal StrXmlSchema As String = "")
            Try
                Dim XDoc As New XmlDocument
                XDoc.LoadXml(StrXML)
                For Each XNode As XmlNode In XDoc.DocumentElement.ChildNodes
                    Select Case XNode.Name
                        Case "ENTITY"
                            Dim IntIdx As Integer = 0
                            ReDim ColnEntVar(XNode.ChildNodes.Count - 1)
                            For Each XItem As XmlNode In XNode.ChildNodes
                                ColnEntVar(IntIdx) = New Collection
                                ColnEntVar(IntIdx).Add(XItem.InnerText, "INNERTEXT")
                                ColnEntVar(IntIdx).Add(XItem.Name, "NAME")
                                IntIdx += 1
                            Next
                        Case "ERRMSG"
                            StrErrMsg = XNode.OuterXml
                        Case Else
                            dsFlds = New DataSet
                            If StrXmlSchema <> "" Then
                                dsFlds.ReadXmlSchema(New StringReader(StrXmlSchema))
                                dsFlds.ReadXml(New StringReader(XNode.OuterXml), XmlReadMode.IgnoreSchema)
                            Else
                                dsFlds.ReadXml(New StringReader(XNode.OuterXml), XmlReadMode.ReadSchema)
                            End If
                    End Select
                Next
            Catch
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Adds a message to an ERRMSG: its text goes after MSGVALUE's, and an element named
        ''' MsgType holds &lt;MSG CODE="…"&gt;text&lt;/MSG&gt;.
        ''' </summary>
        Public Function FuncAppendMessage(ByVal StrErrMsg As String, ByVal MsgCode As String, ByVal MsgType As String, ByVal MsgText As String, Optional ByVal StrExtra As String = "") As String
            Try
                Dim XDoc As New XmlDocument
                XDoc.LoadXml(If(String.IsNullOrEmpty(StrErrMsg), "<ERRMSG></ERRMSG>", StrErrMsg))
                Dim XValue As XmlNode = XDoc.DocumentElement("MSGVALUE")
                If XValue Is Nothing Then XValue = XDoc.DocumentElement.AppendChild(XDoc.CreateElement("MSGVALUE"))
                XValue.InnerText = Trim(XValue.InnerText & " " & MsgText & StrExtra)
                Dim XMsg As XmlElement = XDoc.DocumentElement.AppendChild(XDoc.CreateElement(MsgType)).AppendChild(XDoc.CreateElement("MSG"))
                XMsg.SetAttribute("CODE", MsgCode)
                XMsg.InnerText = MsgText
                Return XDoc.OuterXml
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace

Namespace Global.WELNONOFRW.FRW.TTAuditTrail
    Public Class DAL_AuditTrial
        ''' <summary>Writes one audit row.</summary>
        Public Function FnCallFrmUIInsertAudit(ByVal UnqId As String, ByVal AuditType As String, ByVal UsrId As String, ByVal MnuId As String, ByVal AuditDate As String, ByVal Action As String)
            Try
                DAComCon.FnExecute("INSERT INTO FRW_tAuditTrail (UniqueId, AuditType, UsrId, MnuId, AuditDate, Action) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", UnqId, AuditType, UsrId, MnuId, AuditDate, Action)
            Catch
                Throw
            End Try
        End Function
    End Class
End Namespace

Namespace Global.WELNONOFRW.FRW.TTErrorHandler
    Public Class ErrorHandler
    End Class

    Public Class ExceptionManager
        ''' <summary>Logs the exception to the server's error output; never throws.</summary>
        Public Shared Sub Publish(ByVal ex As Exception)
            Try
                Console.Error.WriteLine(Now.ToString("s") & " WELNONO " & ex.ToString)
            Catch
            End Try
        End Sub
    End Class

    Public Class TTException
        ''' <summary>The message TTErrPage shows: resource ERRPAGE in the language, then the error.</summary>
        Public Shared Function GetErrMsg(ByVal ErrNo As Integer, ByVal ErrDesc As String, ByVal Lang As String, ByVal ex As Exception) As String
            Dim StrHead As String = ""
            Try
                StrHead = New WELNONOFRW.FRW.TTDeveloper.StrManip().FNReadResource("ERRPAGE", Lang, "MSG")
            Catch
            End Try
            Return Trim(StrHead & " " & ErrNo & ": " & ErrDesc)
        End Function
    End Class
End Namespace

Namespace Global.WELNONOFRW.FRW.CBS_Config
    Public Class CBS_Config
        Public Function GetCnStr() As String
            Return DAComCon.FnGetCnStr()
        End Function
    End Class
End Namespace

Namespace Global.WELNONOFRW.FRW
    ''' <summary>Slots of HdnPageQryStrVal ("MID|SCR|MPT|ACR") for FnRetPageHdnVal.</summary>
    Public Enum PageHdnVal
        PgNm = 1
    End Enum

    Public Enum TTC_PgHdn
        MnuId = 1
        PgAct = 2
        MnuPatId = 3
        ArcCd = 4
    End Enum
End Namespace

' The framework's older name: the same classes under THEMEPROCBSFRW.
Namespace Global.THEMEPROCBSFRW.FRW.TTDeveloper
    Public Class StrManip : Inherits WELNONOFRW.FRW.TTDeveloper.StrManip
    End Class
    Public Class Encoder : Inherits WELNONOFRW.FRW.TTDeveloper.Encoder
    End Class
End Namespace
Namespace Global.THEMEPROCBSFRW.FRW.TTXMLMessage
    Public Class clsXMLMessage : Inherits WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    End Class
End Namespace
Namespace Global.THEMEPROCBSFRW.FRW.TTAuditTrail
    Public Class DAL_AuditTrial : Inherits WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    End Class
End Namespace
Namespace Global.THEMEPROCBSFRW.FRW.TTErrorHandler
    Public Class ErrorHandler : Inherits WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    End Class
    Public Class ExceptionManager : Inherits WELNONOFRW.FRW.TTErrorHandler.ExceptionManager
    End Class
    Public Class TTException : Inherits WELNONOFRW.FRW.TTErrorHandler.TTException
    End Class
End Namespace
Namespace Global.THEMEPROCBSFRW.FRW.CBS_Config
    Public Class CBS_Config : Inherits WELNONOFRW.FRW.CBS_Config.CBS_Config
    End Class
End Namespace

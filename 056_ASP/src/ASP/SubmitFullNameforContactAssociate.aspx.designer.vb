Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class submitfullnameforcontactassociate_aspx
        Inherits Global.SubmitFullNameforContactAssociate

        Private Shared initialized As Boolean
        Private Shared fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/SubmitFullNameforContactAssociate.aspx"
            If Not initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/SubmitFullNameforContactAssociate.aspx"
                dependencies(1) = "~/SubmitFullNameforContactAssociate.aspx.vb"
                fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Private Shared Function HeadScript() As String
            Dim t5 As String = StrDup(5, vbTab)
            Dim t7 As String = StrDup(7, vbTab)
            Dim lines As String() = {
                "",
                "    <script language=""javascript"" type=""text/javascript"" >",
                "                    function Trim(s)",
                "                   {",
                vbTab & "                  var l=0; var r=s.length -1;",
                vbTab & "                  while(l < s.length && s[l] == ' ')",
                vbTab & "                  {" & vbTab & "l++; ",
                vbTab & "                   }",
                vbTab & "                  while(r > l && s[r] == ' ')",
                vbTab & "                   {" & vbTab & "r-=1;" & vbTab,
                vbTab & "                   }",
                vbTab & "                  return s.substring(l, r+1);",
                "                    }",
                "",
                t5 & "function Submitvalue(){" & StrDup(14, vbTab),
                t7 & "opener.document.SWMain.SW2.value=document.getElementById(""TxtPrefix"").value;",
                t7 & "opener.document.SWMain.SW3.value=document.getElementById(""TxtFirst"").value;",
                t7 & "opener.document.SWMain.SW4.value=document.getElementById(""TxtMiddle"").value;",
                t7 & "opener.document.SWMain.SW5.value=document.getElementById(""TxtLast"").value;",
                t7 & "opener.document.SWMain.SW6.value=document.getElementById(""TxtSuffix"").value;",
                t7,
                t7 & "if ((document.getElementById(""TxtFullName"").value==null) || (Trim(document.getElementById(""TxtFullName"").value).length==0))",
                t7 & "{",
                t7 & "   " & t7 & " ",
                t7 & "  opener.document.SWMain.SW7.value= (Trim(document.getElementById(""TxtPrefix"").value).length>0?document.getElementById(""TxtPrefix"").value+"" "":"""")+",
                t7 & "                                    (Trim(document.getElementById(""TxtFirst"").value).length>0?document.getElementById(""TxtFirst"").value+"" "": """")  +",
                t7 & "                                    (Trim(document.getElementById(""TxtMiddle"").value).length>0?document.getElementById(""TxtMiddle"").value+ "" "":"""") +",
                t7 & "                                    (Trim(document.getElementById(""TxtLast"").value).length>0?document.getElementById(""TxtLast"").value+"" "":"""") + ",
                t7 & "                                    (Trim(document.getElementById(""TxtSuffix"").value).length>0?document.getElementById(""TxtSuffix"").value+"" "":"""");",
                t7 & " }",
                t7 & " ",
                t7 & "else ",
                t7 & "{ ",
                t7 & "  opener.document.SWMain.SW7.value=document.getElementById(""TxtFullName"").value;",
                t7 & "}",
                t7 & " ",
                t7 & " ",
                t7 & " if((document.getElementById(""TxtSalutation"").value==null)||(Trim(document.getElementById(""TxtSalutation"").value).length==0))",
                t7 & " {",
                t7 & "    if(((document.getElementById(""TxtPrefix"").value==null)|| (Trim(document.getElementById(""TxtPrefix"").value).length==0)) &&",
                t7 & "       ((document.getElementById(""TxtLast"").value!=null) && (document.getElementById(""TxtLast"").value.length>0)))",
                t7 & "       { " & t7 & "  " & StrDup(4, vbTab) & "  ",
                t7 & "         opener.document.SWMain.SW8.value=document.getElementById(""TxtLast"").value;  ",
                t7 & "         }",
                t7 & "    else if(((document.getElementById(""TxtPrefix"").value!=null)&& (Trim(document.getElementById(""TxtPrefix"").value).length>0)) &&",
                t7 & "          ((document.getElementById(""TxtLast"").value==null) || (Trim(document.getElementById(""TxtLast"").value).length==0)))",
                t7 & "         {",
                t7 & "            opener.document.SWMain.SW8.value=document.getElementById(""TxtPrefix"").value;",
                t7 & "         }",
                t7 & "    else ",
                t7 & "     {",
                t7 & "   ",
                t7 & "       opener.document.SWMain.SW8.value=document.getElementById(""TxtPrefix"").value+ "" ""+ document.getElementById(""TxtLast"").value; ",
                t7 & "      }" & t7 & "   ",
                t7 & "  }",
                t7 & "  else ",
                t7 & "  {",
                t7 & "     opener.document.SWMain.SW8.value=document.getElementById(""TxtSalutation"").value;",
                t7 & "  }" & vbTab & vbTab,
                t7 & "  ",
                t7 & "  opener.document.SWMain.SW10.value=document.getElementById(""TxtCompany"").value;",
                t7 & "  opener.document.SWMain.SW127.value=document.getElementById(""ddisplayName"").value;",
                t7 & "  return true;",
                t5 & "}",
                t5 & "function Cancelvalue()",
                t5 & "{",
                t5 & "  self.close();",
                t5 & "}",
                vbTab & vbTab & "</script>",
                "    <style type=""text/css"">",
                "        #form1",
                "        {",
                "            height: 481px;",
                "        }",
                "    </style>",
                ""
            }
            Return String.Join(vbCrLf, lines)
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Me.Head1 = head
            head.ID = "Head1"
            Dim title As New HtmlTitle()
            DirectCast(title, IParserAccessor).AddParsedSubObject(New LiteralControl("Detail Name Verification"))
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            parser.AddParsedSubObject(New LiteralControl(HeadScript()))
            Return head
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildLabel(ByVal id As String, ByVal style As String, ByVal text As String, ByVal width As Double) As Label
            Dim result As New Label()
            result.ApplyStyleSheetSkin(Me)
            result.ID = id
            DirectCast(result, IAttributeAccessor).SetAttribute("Style", style)
            result.Text = text
            result.Width = New Unit(width, UnitType.Pixel)
            Return result
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildTextBox(ByVal id As String, ByVal style As String, ByVal width As Double, ByVal autoPostBack As Boolean, ByVal tabIndex As Short) As TextBox
            Dim result As New TextBox()
            result.ApplyStyleSheetSkin(Me)
            result.ID = id
            DirectCast(result, IAttributeAccessor).SetAttribute("Style", style)
            If width > 0 Then
                result.Width = New Unit(width, UnitType.Pixel)
            End If
            If autoPostBack Then
                result.AutoPostBack = True
            End If
            result.TabIndex = tabIndex
            Return result
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildButton(ByVal id As String, ByVal style As String, ByVal text As String, ByVal width As Double, ByVal onClientClick As String) As Button
            Dim result As New Button()
            result.ApplyStyleSheetSkin(Me)
            result.ID = id
            DirectCast(result, IAttributeAccessor).SetAttribute("Style", style)
            result.Width = New Unit(width, UnitType.Pixel)
            result.Text = text
            result.OnClientClick = onClientClick
            Return result
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildForm() As HtmlForm
            Dim form As New HtmlForm()
            Me.form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "       <table >        " & vbCrLf & "       <tr>" & vbCrLf & "       <td style=""width: 7px"">"))
            Me.Label1 = Me.BuildLabel("Label1", "z-index: 100; left: 68px; position: absolute; top: 74px", "Prefix:", 57)
            parser.AddParsedSubObject(Me.Label1)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;</td>" & vbCrLf & "        <td>"))
            Me.TxtPrefix = Me.BuildTextBox("TxtPrefix", "z-index: 112; left: 144px; position: absolute;" & vbCrLf & "            top: 72px", 0, True, 1)
            parser.AddParsedSubObject(Me.TxtPrefix)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </td>" & vbCrLf & "        </tr>" & vbCrLf & "        <tr>" & vbCrLf & "        <td style=""width: 7px"">"))
            Me.Label2 = Me.BuildLabel("Label2", "z-index: 101; left: 68px; position: absolute;top: 109px", "First:", 57)
            parser.AddParsedSubObject(Me.Label2)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;</td>" & vbCrLf & "        <td>" & vbCrLf & "        "))
            Me.TxtFirst = Me.BuildTextBox("TxtFirst", "z-index: 113; left: 144px; position: absolute;" & vbCrLf & "            top: 109px; bottom: 421px;", 0, True, 2)
            parser.AddParsedSubObject(Me.TxtFirst)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </td>" & vbCrLf & "        </tr>" & vbCrLf & "        <tr>" & vbCrLf & "        <td style=""width: 7px"">"))
            Me.Label3 = Me.BuildLabel("Label3", "z-index: 102; left: 68px; position: absolute;top: 144px", "Middle:", 57)
            parser.AddParsedSubObject(Me.Label3)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;</td>" & vbCrLf & "        <td>" & vbCrLf & "         "))
            Me.TxtMiddle = Me.BuildTextBox("TxtMiddle", "z-index: 114; left: 144px; position: absolute;" & vbCrLf & "            top: 147px", 0, True, 3)
            parser.AddParsedSubObject(Me.TxtMiddle)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </td>" & vbCrLf & "        </tr>" & vbCrLf & "        <tr>" & vbCrLf & "        <td style=""width: 7px"">" & vbCrLf & "        "))
            Me.Label4 = Me.BuildLabel("Label4", "z-index: 103; left: 68px; position: absolute;top: 179px", "Last:", 57)
            parser.AddParsedSubObject(Me.Label4)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        </td>" & vbCrLf & "        <td>" & vbCrLf & "         "))
            Me.TxtLast = Me.BuildTextBox("TxtLast", "z-index: 115; left: 143px; position: absolute;" & vbCrLf & "            top: 177px; bottom: 353px;", 0, True, 4)
            parser.AddParsedSubObject(Me.TxtLast)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </td>" & vbCrLf & "        </tr>" & vbCrLf & "        <tr>" & vbCrLf & "        <td style=""width: 7px""> "))
            Me.Label5 = Me.BuildLabel("Label5", "z-index: 104; left: 67px; position: absolute;top: 216px", "Suffix:", 57)
            parser.AddParsedSubObject(Me.Label5)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        </td>" & vbCrLf & "        <td>" & vbCrLf & "        "))
            Me.TxtSuffix = Me.BuildTextBox("TxtSuffix", "z-index: 110; left: 144px; position: absolute;" & vbCrLf & "            top: 212px", 91, True, 5)
            parser.AddParsedSubObject(Me.TxtSuffix)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </td>" & vbCrLf & "        </tr>" & vbCrLf & "        </table> " & vbCrLf & "        "))
            Me.btnCancel = Me.BuildButton("btnCancel", "z-index: 110; left: 423px; position: absolute;" & vbCrLf & "            top: 108px", "Cancel", 60, " Cancelvalue()")
            parser.AddParsedSubObject(Me.btnCancel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Me.btnOk = Me.BuildButton("btnOk", "z-index: 101; left: 424px; position: absolute;" & vbCrLf & "            top: 72px", "OK", 60, "Submitvalue()")
            parser.AddParsedSubObject(Me.btnOk)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     " & vbCrLf & "    " & vbCrLf & "          "))
            Me.Label6 = Me.BuildLabel("Label6", "z-index: 102; left: 66px; position: absolute; top: 307px", "Full Name:", 66)
            parser.AddParsedSubObject(Me.Label6)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        "))
            Me.Label7 = Me.BuildLabel("Label7", "z-index: 103; left: 66px; position: absolute; top: 341px", "Salutation:", 64)
            parser.AddParsedSubObject(Me.Label7)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        "))
            Me.TxtFullName = Me.BuildTextBox("TxtFullName", "z-index: 104; left: 141px; position: absolute;top: 305px", 236, False, 6)
            parser.AddParsedSubObject(Me.TxtFullName)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            " & vbCrLf & "         "))
            Me.TxtSalutation = Me.BuildTextBox("TxtSalutation", "z-index: 105; left: 143px; position: absolute;" & vbCrLf & "            top: 340px", 233, False, 7)
            parser.AddParsedSubObject(Me.TxtSalutation)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Me.lblCompany = Me.BuildLabel("lblCompany", "z-index: 106; left: 26px; position: absolute;" & vbCrLf & "            top: 377px", "Company Name:", 104)
            parser.AddParsedSubObject(Me.lblCompany)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Me.TxtCompany = Me.BuildTextBox("TxtCompany", "z-index: 107; left: 142px; position: absolute;" & vbCrLf & "            top: 377px", 233, True, 8)
            parser.AddParsedSubObject(Me.TxtCompany)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))

            Dim displayList As New DropDownList()
            Me.ddisplayName = displayList
            displayList.ApplyStyleSheetSkin(Me)
            displayList.ID = "ddisplayName"
            DirectCast(displayList, IAttributeAccessor).SetAttribute("Style", "z-index: 108; left: 142px;" & vbCrLf & "            position: absolute; top: 413px")
            displayList.Width = New Unit(241, UnitType.Pixel)
            displayList.AutoPostBack = True
            displayList.TabIndex = 9
            parser.AddParsedSubObject(displayList)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Me.Label9 = Me.BuildLabel("Label9", "z-index: 109; left: 60px; position: absolute;" & vbCrLf & "            top: 415px", "DisplayName", 66)
            parser.AddParsedSubObject(Me.Label9)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub BuildControlTree()
            Me.InitializeCulture()
            Dim parser As IParserAccessor = Me
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
            parser.AddParsedSubObject(Me.BuildHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.BuildForm())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.BuildControlTree()
            Me.AddWrappedFileDependencies(fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 838578848
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

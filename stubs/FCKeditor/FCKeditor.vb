'Stand-in for the FCKeditor.Net control, which NuGet does not serve here: not the real library.
'It edits the HTML in a plain text area and reads it back from the post.
Namespace FredCK.FCKeditorV2
    Public Class FCKeditor
        Inherits System.Web.UI.Control
        Implements System.Web.UI.IPostBackDataHandler

        Public Property Value As String
            Get
                Return If(ViewState("Value"), "")
            End Get
            Set(ByVal value As String)
                ViewState("Value") = value
            End Set
        End Property

        Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
            writer.Write("<textarea name=""" & UniqueID & """ id=""" & ClientID & """ rows=""10"" cols=""80"">" & HttpUtility.HtmlEncode(Value) & "</textarea>")
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements System.Web.UI.IPostBackDataHandler.LoadPostData
            Value = postCollection(postDataKey)
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements System.Web.UI.IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class
End Namespace

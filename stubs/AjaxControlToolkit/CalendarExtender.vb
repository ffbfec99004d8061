'Stand-in for AjaxControlToolkit, which NuGet does not serve here: not the real library.
'It keeps the properties that the markup sets and shows no calendar; the date box takes typed dates.
Namespace AjaxControlToolkit
    Public Class CalendarExtender
        Inherits System.Web.UI.Control

        Public Property TargetControlID As String
        Public Property PopupButtonID As String
        Public Property Format As String
    End Class
End Namespace

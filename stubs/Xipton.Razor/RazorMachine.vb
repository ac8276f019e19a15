' Stand-in for Xipton.Razor's RazorMachine, which no package serves and no served Razor engine
' replaces under Mono. frmBuildTemplate and frmRazorPreview render the print template
' Templates\Custom.cshtml with a model of Name, Content (the report body as HTML) and Logo (a
' picture path). This renders the part of Razor such a template needs: @Model.Prop and
' @(Model.Prop) write the value HTML-encoded, @Raw(Model.Prop) and @Html.Raw(Model.Prop) write it
' as it is, @@ writes @ and @* ... *@ is a comment. Code blocks and other expressions are not
' run; they raise an error, or stay as text when parser errors are not to throw.
Imports System.Reflection
Imports System.Text.RegularExpressions

Namespace Xipton.Razor

    Public Class RazorMachine

        Private Shared ReadOnly m_Syntax As New Regex(
            "@@|@\*[\s\S]*?\*@" &
            "|(?<![A-Za-z0-9_])@(?:Html\.)?Raw\(\s*Model(?<raw>(?:\.\w+)+)\s*\)" &
            "|(?<![A-Za-z0-9_])@\(\s*Model(?<enc>(?:\.\w+)+)\s*\)" &
            "|(?<![A-Za-z0-9_])@Model(?<enc>(?:\.\w+)+)(?![\w(\[])" &
            "|(?<![A-Za-z0-9_])@(?<code>[\w{(][^\r\n]{0,40})")

        ''' <summary>
        ''' Renders templateContent with model and returns the text. viewbag and skipLayout are
        ''' taken for the callers' sake; a template of this kind has neither layout nor view bag.
        ''' </summary>
        Public Function Execute(templateContent As String, Optional model As Object = Nothing, Optional viewbag As Object = Nothing, Optional skipLayout As Boolean = False, Optional throwExceptionOnParserError As Boolean = True) As String
            Return m_Syntax.Replace(templateContent,
                Function(m As Match) As String
                    If m.Value = "@@" Then Return "@"
                    If m.Value.StartsWith("@*") Then Return ""
                    If m.Groups("raw").Success Then Return Convert.ToString(ModelValue(model, m.Groups("raw").Value))
                    If m.Groups("enc").Success Then Return System.Net.WebUtility.HtmlEncode(Convert.ToString(ModelValue(model, m.Groups("enc").Value)))
                    If throwExceptionOnParserError Then
                        Throw New NotSupportedException("The template holds Razor code this renderer does not run: " & m.Value)
                    End If
                    Return m.Value
                End Function)
        End Function

        ''' <summary>
        ''' Follows a path such as ".Name" or ".Logo.Length" through the model's public properties.
        ''' </summary>
        Private Shared Function ModelValue(model As Object, path As String) As Object
            Dim value As Object = model
            For Each name In path.Substring(1).Split("."c)
                If value Is Nothing Then Return Nothing
                Dim prop As PropertyInfo = value.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.Instance)
                If prop Is Nothing Then
                    Throw New MissingMemberException(value.GetType().Name, name)
                End If
                value = prop.GetValue(value, Nothing)
            Next
            Return value
        End Function

    End Class

End Namespace

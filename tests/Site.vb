Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' A copy of the site in its own folder, with its own database, hosted by start.sh on its own port.
''' </summary>
Public Class Site
    Implements IDisposable

    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))

    Public ReadOnly Port As Integer

    Public ReadOnly Folder As String

    Public Sub New()
        Me.New(8180, False)
    End Sub

    Protected Sub New(port As Integer, passiveNode As Boolean)
        Me.Port = port
        Folder = Path.Combine(Root, "tests", "bin", "site" & port)
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Process.Start("cp", "-r " & Path.Combine(Root, "src") & " " & Folder).WaitForExit()
        File.Delete(Path.Combine(Folder, "App_Data", "site.db"))
        If passiveNode Then
            Dim config As String = Path.Combine(Folder, "web.config")
            File.WriteAllText(config, File.ReadAllText(config).Replace("""PassiveNode"" value=""False""", """PassiveNode"" value=""True"""))
        End If
        StartScript("", port, "run")
        ' The first request creates the database; the tests' users and groups go in beside the seeded ones.
        Call New Browser(Me, "admin").Open()
        Sql("INSERT INTO Users VALUES ('jsmith', 'John', 'Smith', 0), ('mjones', 'Mary', 'Jones', 0), ('ksmith', 'Kate', 'Smith', 1);" &
            "INSERT INTO SecurityGroups VALUES (1, 'Domain Admins', 1, 0), (2, 'Local Team', 0, 0), (3, 'Remote Team', 0, 1)")
    End Sub

    ''' <summary>
    ''' Runs start.sh for this site's folder, on a port and with a run folder of the site's, and returns its exit code.
    ''' </summary>
    Public Function StartScript(arguments As String, port As Integer, run As String) As Integer
        Dim start As New ProcessStartInfo("bash", "start.sh " & arguments) With {.WorkingDirectory = Root, .UseShellExecute = False}
        start.EnvironmentVariables("PORT") = port.ToString()
        start.EnvironmentVariables("SITE") = Folder
        start.EnvironmentVariables("RUN") = Path.Combine(Folder, run)
        Dim script As Process = Process.Start(start)
        script.WaitForExit(60000)
        Return script.ExitCode
    End Function

    ''' <summary>
    ''' Runs SQL on the site's database and returns the rows, each as its values joined by "|".
    ''' </summary>
    Public Function Sql(statement As String) As List(Of String)
        Dim rows As New List(Of String)
        Using connection As New SqliteConnection("Data Source=" & Path.Combine(Folder, "App_Data", "site.db"))
            connection.Open()
            Using reader As SqliteDataReader = New SqliteCommand(statement, connection).ExecuteReader()
                While reader.Read()
                    rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString())))
                End While
            End Using
        End Using
        Return rows
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        StartScript("stop", Port, "run")
    End Sub

End Class

Public Class PassiveNodeSite
    Inherits Site

    Public Sub New()
        MyBase.New(8190, True)
    End Sub

End Class

''' <summary>
''' A browser signed in as an account of stubs/accounts. It keeps its session, and posts the page's form
''' back as a browser does: its hidden fields, texts and checked boxes, with the fields a user sets.
''' </summary>
Public Class Browser

    Private ReadOnly Client As HttpClient

    Public Page As String

    Public Sub New(site As Site, account As String)
        Client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://127.0.0.1:" & site.Port & "/")}
        Client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.ASCII.GetBytes(account & ":" & account)))
    End Sub

    Public Function [Get](address As String) As HttpResponseMessage
        Return Client.GetAsync(address).Result
    End Function

    Public Function Open() As String
        Page = Client.GetStringAsync("default.aspx").Result
        Return Page
    End Function

    ''' <summary>
    ''' Posts the form with these names and values in place of the form's own; a name given twice
    ''' posts two values (two checked items of a list box).
    ''' </summary>
    Public Function Post(ParamArray namesAndValues As String()) As String
        Dim given As New List(Of KeyValuePair(Of String, String))
        For i As Integer = 0 To namesAndValues.Length - 1 Step 2
            given.Add(New KeyValuePair(Of String, String)(namesAndValues(i), namesAndValues(i + 1)))
        Next
        Dim fields As New List(Of KeyValuePair(Of String, String))
        For Each input As Match In Regex.Matches(Page, "<input[^>]*>")
            Dim attributes As Dictionary(Of String, String) = Regex.Matches(input.Value, "(\w+)=""([^""]*)""").Cast(Of Match)().ToDictionary(Function(m) m.Groups(1).Value.ToLower(), Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
            Dim type As String = If(attributes.ContainsKey("type"), attributes("type"), "text")
            If Not attributes.ContainsKey("name") OrElse type = "submit" OrElse type = "image" OrElse ((type = "radio" OrElse type = "checkbox") AndAlso Not attributes.ContainsKey("checked")) Then Continue For
            If given.Any(Function(field) field.Key = attributes("name")) Then Continue For
            fields.Add(New KeyValuePair(Of String, String)(attributes("name"), If(attributes.ContainsKey("value"), attributes("value"), "")))
        Next
        Dim body As String = String.Join("&", fields.Concat(given).Select(Function(field) WebUtility.UrlEncode(field.Key) & "=" & WebUtility.UrlEncode(field.Value)))
        Dim response As HttpResponseMessage = Client.PostAsync("default.aspx", New StringContent(body, Encoding.UTF8, "application/x-www-form-urlencoded")).Result
        Page = response.Content.ReadAsStringAsync().Result
        Return Page
    End Function

    ''' <summary>
    ''' The items of a list box, each as its tooltip, image and text joined by "|".
    ''' </summary>
    Public Function ListItems(listBox As String) As List(Of String)
        Dim start As Integer = Page.IndexOf("id=""" & listBox & """")
        Dim list As String = Page.Substring(start, Page.IndexOf("</div>", start) - start)
        Return Regex.Matches(list, "title=""([^""]*)""><input[^>]*/><img src=""([^""]*)"" />([^<]*)</label>").Cast(Of Match)().Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value & "|" & m.Groups(2).Value & "|" & m.Groups(3).Value)).ToList()
    End Function

    ''' <summary>
    ''' The texts of a list box's items.
    ''' </summary>
    Public Function ListTexts(listBox As String) As List(Of String)
        Return ListItems(listBox).Select(Function(item) item.Split("|"c)(2)).ToList()
    End Function

End Class

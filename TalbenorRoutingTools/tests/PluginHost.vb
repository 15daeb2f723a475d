Imports System.Reflection
Imports System.Threading
Imports Talbenor.SIS.GisLink.Library

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the plug-in as the host program does: map files loaded as overlays, the plug-in found by
''' its attribute and constructed with the application, ribbon clicks with a new desktop. It
''' answers what the user would: positions for GetPosEx, message boxes (their text is kept in
''' Messages), and the plug-in's forms through actions given with OnForm.
''' </summary>
Public Class PluginHost
    Public ReadOnly App As SisApplication
    Public ReadOnly Plugin As Object
    Public ReadOnly Folder As String
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _positions As New Queue(Of Double())
    Private ReadOnly _answers As New Queue(Of DialogResult)
    Private ReadOnly _actions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly _seen As New HashSet(Of Form)
    Private WithEvents _timer As New System.Windows.Forms.Timer With {.Interval = 50}
    Private ReadOnly _thread As Thread = Thread.CurrentThread
    ' The newest host answers; an older host's timer can still tick on a later test's thread.
    Private Shared _current As PluginHost
    Private _failure As Exception

    Public Sub New(ParamArray maps() As String)
        Folder = Path.Combine(Path.GetTempPath(), "RoutingToolsTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        App = New SisApplication(New Map(Path.Combine(Folder, "profile.txt")))
        For i As Integer = 0 To maps.Length - 1 Step 2
            Dim file As String = Path.Combine(Folder, maps(i) & ".geojson")
            IO.File.WriteAllText(file, maps(i + 1))
            App.Map.Load(file)
        Next
        App.AskPosition = Function(prompt As String) If(_positions.Count > 0, _positions.Dequeue(), Nothing)
        Plugin = Talbenor.SIS.GisLink.Host.Program.LoadPlugin(App, AppDomain.CurrentDomain.BaseDirectory)
        _current = Me
        _timer.Start()
    End Sub

    ''' <summary>Runs body on a thread of its own, as the host's user interface thread.</summary>
    Public Shared Sub Run(body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Sub Position(x As Double, y As Double)
        _positions.Enqueue(New Double() {x, y, 0})
    End Sub

    ''' <summary>The answer to the next message box; without one the first button is pressed.</summary>
    Public Sub Answer(result As DialogResult)
        _answers.Enqueue(result)
    End Sub

    ''' <summary>Runs action once, on the next form of type T that shows.</summary>
    Public Sub OnForm(Of T As Form)(action As Action(Of T))
        _actions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(DirectCast(f, T))))
    End Sub

    Public Function Button(text As String) As SisRibbonButton
        Return FindButton(App.RibbonGroup.Controls, text)
    End Function

    Private Function FindButton(items As IEnumerable(Of Object), text As String) As SisRibbonButton
        For Each o In items
            Dim b = TryCast(o, SisRibbonButton)
            If b Is Nothing Then Continue For
            If b.Text = text Then Return b
            Dim found = FindButton(b.SubItems, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>A ribbon click: the button's handler with a new desktop. An error kept by Press is thrown here.</summary>
    Public Sub Click(text As String)
        Dim b = Button(text)
        b.Click.Invoke(b, New SisClickArgs(App.NewDesktop()))
        Dim failure = _failure
        _failure = Nothing
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>Clicks the form's button; an error its handler throws closes the form and is kept for Click.</summary>
    Public Sub Press(f As Form, name As String)
        Try
            Ctl(Of Button)(f, name).PerformClick()
        Catch ex As Exception
            _failure = ex
            f.Close()
        End Try
    End Sub

    Public Shared Function Ctl(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>The items of the overlay named, in order.</summary>
    Public Function Items(overlay As String) As List(Of MapItem)
        Return App.Map.Overlays.First(Function(o) o.Name = overlay).Dataset.Items.Where(Function(i) Not i.Deleted).ToList()
    End Function

    Private Sub Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        ' Under Mono a finished test's timer still ticks on the next test's thread: it leaves that test alone.
        If Thread.CurrentThread IsNot _thread Then Return
        If _current IsNot Me Then
            _timer.Stop()
            Return
        End If
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse _seen.Contains(f) Then Continue For
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                _seen.Add(f)
                Messages.Add(CStr(text.GetValue(f)))
                Dim buttons = DirectCast(f.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), System.Windows.Forms.Button())
                ' Mono's buttons carry no matching DialogResult: the answer picks the button by its text.
                Dim wanted As String = If(_answers.Count > 0, _answers.Dequeue().ToString(), buttons(0).Text)
                buttons.First(Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = wanted).PerformClick()
                Continue For
            End If
            For i As Integer = 0 To _actions.Count - 1
                If _actions(i).Key.IsInstanceOfType(f) Then
                    _seen.Add(f)
                    Dim act = _actions(i).Value
                    _actions.RemoveAt(i)
                    Dim shown As Form = f
                    f.BeginInvoke(New MethodInvoker(Sub() act(shown)))
                    Exit For
                End If
            Next
        Next
    End Sub
End Class

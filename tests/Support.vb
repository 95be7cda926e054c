Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a config.ini written in a temporary folder, Form1 opened on it through
''' ini.ini as the program's start does, and modal windows closed from a timer.
''' </summary>
Public Module Support

    Public Function NewConfig(ByVal ParamArray lines() As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "wa1-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim config As String = Path.Combine(folder, "config.ini")
        File.WriteAllLines(config, lines)
        Return config
    End Function

    ''' <summary>The repository, four folders above the test output folder.</summary>
    Public ReadOnly Property RepoRoot As String
        Get
            Return Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", "..", ".."))
        End Get
    End Property

    ''' <summary>A copy of the sample Exchange store in a temporary folder, named by EWS_STORE.</summary>
    Public Function NewStore() As String
        Dim source As String = Path.Combine(RepoRoot, "stubs", "Exchange", "sample-store")
        Dim store As String = Path.Combine(Path.GetTempPath(), "store-" & Guid.NewGuid().ToString("N"))
        For Each file As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target As String = store & file.Substring(source.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            IO.File.Copy(file, target)
        Next
        Environment.SetEnvironmentVariable("EWS_STORE", store)
        Return store
    End Function

    Public Function Ini(ByVal config As String, ByVal section As String, ByVal key As String) As String
        Return WindowsApplication1.INIWrapper.GetINIValue(config, section, key)
    End Function

    Public Function OpenForm1(ByVal config As String) As WindowsApplication1.Form1
        File.WriteAllLines(Path.Combine(Application.StartupPath, "ini.ini"), {"[iniLocation]", "Path=" & config})
        Dim form As New WindowsApplication1.Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Raises a control's event through its protected On... method, as the control does.</summary>
    Public Sub Raise(ByVal control As Control, ByVal eventMethod As String, ByVal args As EventArgs)
        control.GetType().GetMethod(eventMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {args})
    End Sub

    Public Sub PressEnter(ByVal box As TextBox)
        Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>Lets the message loop run for the given time, so timers tick.</summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        PumpUntil(Function() False, milliseconds)
    End Sub

    ''' <summary>Lets the message loop run until the condition holds or the time is up.</summary>
    Public Sub PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 6000)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

End Module

''' <summary>
''' Closes every modal window while it lives and keeps the text of each message box, so a job
''' whose path shows MsgBox does not hang the test.
''' </summary>
Public NotInheritable Class ModalCloser
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public OnDialog As Func(Of Form, Boolean)
    Private WithEvents _timer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}

    Private Sub Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not open.Modal Then Continue For
            Dim text As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(open)))
            If OnDialog Is Nothing OrElse Not OnDialog(open) Then open.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class

Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers each message box that shows while it lives with one button, as a user would, and keeps
''' the captions in the order they came.
''' </summary>
Public Class MessageBoxAnswerer
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Private ReadOnly answered As New List(Of Form)
    Private ReadOnly timer As New Timer With {.Interval = 20}

    Public Sub New(ByVal answer As DialogResult)
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible AndAlso Not answered.Contains(box) Then
                                           answered.Add(box)
                                           Captions.Add(box.Text)
                                           box.DialogResult = answer
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class

''' <summary>
''' Runs the program's start from the folder where this copy of the test assembly lies, as the program
''' starts from its own folder, answering each message box with the first argument. Prints the
''' captions of the boxes.
''' </summary>
Module StartHost
    Sub Main(ByVal args As String())
        Using answers As New MessageBoxAnswerer(CType([Enum].Parse(GetType(DialogResult), args(0)), DialogResult)), form As New Global.Outlister.Outlister()
            form.Show()
            Console.Write(String.Join("|", answers.Captions))
        End Using
    End Sub
End Module

''' <summary>
''' Temporary folders for the Outlook store, the device and the program's Outlister_Navi, with the
''' stand-ins pointed at them through their settings.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "outlister-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Store As String = Path.Combine(Root, "store")
    Protected ReadOnly Device As String = Path.Combine(Root, "device")
    Protected ReadOnly AppDir As String = Path.Combine(Root, "app")
    Protected ReadOnly Navi As String = Path.Combine(AppDir, "Outlister_Navi")
    Protected ReadOnly Mfd As String = Path.Combine(Device, "My Flash Disk", "Programme", "Outlister")
    Protected ReadOnly Sd As String = Path.Combine(Device, "Storage Card", "Programme", "Outlister")
    Protected Captions As List(Of String)
    Private ReadOnly forms As New List(Of Form)

    Protected Sub New()
        Directory.CreateDirectory(Store)
        Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outlister_Navi")
        For Each file As String In Directory.GetFiles(shipped, "*", SearchOption.AllDirectories)
            Dim target As String = Navi & file.Substring(shipped.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            System.IO.File.Copy(file, target)
        Next
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", Store)
        Environment.SetEnvironmentVariable("RAPI_DEVICE_ROOT", Device)
    End Sub

    ''' <summary>The device's folders as the device has them, with the two program folders.</summary>
    Protected Sub LayOutDevice()
        For Each folder As String In {Mfd, Sd, Path.Combine(Device, "My Flash Disk", "navigation", "menu", "desktop"), Path.Combine(Device, "Windows", "Desktop")}
            Directory.CreateDirectory(folder)
        Next
    End Sub

    ''' <summary>Opens the form as the program does; its Outlister_Navi is then the temporary one.</summary>
    Protected Function Open(Optional ByVal answer As DialogResult = DialogResult.OK) As Global.Outlister.Outlister
        Dim form As New Global.Outlister.Outlister()
        forms.Add(form)
        Using answers As New MessageBoxAnswerer(answer)
            form.Show()
            Captions = answers.Captions
        End Using
        form.sAppPath = AppDir
        Return form
    End Function

    ''' <summary>Clicks a button, answering the message boxes that it shows.</summary>
    Protected Sub Click(ByVal button As Button, Optional ByVal answer As DialogResult = DialogResult.OK)
        Using answers As New MessageBoxAnswerer(answer)
            button.PerformClick()
            Captions = answers.Captions
        End Using
    End Sub

    ''' <summary>Runs the program's start in a process of its own from AppDir; gives the captions.</summary>
    Protected Function StartFromAppDir(ByVal answer As DialogResult) As String
        Dim host As String = Path.Combine(AppDir, "Outlister.Tests.exe")
        System.IO.File.Copy(GetType(FormTest).Assembly.Location, host)
        Dim start As New ProcessStartInfo("mono", """" & host & """ " & answer.ToString()) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        start.EnvironmentVariables("MONO_PATH") = AppDomain.CurrentDomain.BaseDirectory
        Using run As Process = Process.Start(start)
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Assert.Equal(0, run.ExitCode)
            Return output
        End Using
    End Function

    Protected Shared Function Appointment(ByVal start As Date, ByVal hours As Integer, ByVal subject As String, Optional ByVal categories As String = "", Optional ByVal body As String = "") As XElement
        Return <item><Start><%= start.ToString("s") %></Start><End><%= start.AddHours(hours).ToString("s") %></End><Subject><%= subject %></Subject><Categories><%= categories %></Categories><Body><%= body %></Body></item>
    End Function

    Protected Sub WriteCalendar(ParamArray items As XElement())
        Call <items><%= items %></items>.Save(Path.Combine(Store, "calendar.xml"))
    End Sub

    Protected Function Calendar() As IEnumerable(Of String)
        Return XDocument.Load(Path.Combine(Store, "calendar.xml")).Root.Elements().Select(Function(e) e.Element("Subject").Value)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In forms
            form.Dispose()
        Next
        Directory.Delete(Root, True)
    End Sub
End Class

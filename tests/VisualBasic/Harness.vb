Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The printer stand-in of stubs/, started for one test; Recording is what it was sent.</summary>
Public NotInheritable Class StandIn
    Implements IDisposable

    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
    Private ReadOnly file As String = Path.GetTempFileName()
    Private ReadOnly process As Process

    Public Sub New(Optional ByVal args As String = "")
        process = Process.Start(New ProcessStartInfo(Path.Combine(Root, "stubs/build/printer-standin"), """" & file & """ " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        process.StandardOutput.ReadLine()
    End Sub

    Public ReadOnly Property Recording As Byte()
        Get
            Dim last As Long = -1
            While New FileInfo(file).Length <> last
                last = New FileInfo(file).Length
                Thread.Sleep(300)
            End While
            Return IO.File.ReadAllBytes(file)
        End Get
    End Property

    Public ReadOnly Property Text As String
        Get
            Return Encoding.GetEncoding(28591).GetString(Recording)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & process.Id).WaitForExit()
        process.WaitForExit()
        IO.File.Delete(file)
    End Sub
End Class

''' <summary>Drives a form as a user does: by captions, the port list, the IP box and its message boxes.</summary>
Public Module Ui
    Public Function Show(Of T As Form)(ByVal form As T) As T
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Function Button(ByVal form As Form, ByVal caption As String) As Button
        Return form.Controls.OfType(Of Button)().Single(Function(b) b.Text = caption)
    End Function

    ''' <summary>Picks the port by its text in the port list, if the form has one, and types the IP.</summary>
    Public Sub Choose(ByVal form As Form, ByVal port As String, Optional ByVal ip As String = "127.0.0.1")
        Dim any As IPAddress = Nothing
        For Each list In form.Controls.OfType(Of ComboBox)()
            list.SelectedItem = port
        Next
        form.Controls.OfType(Of TextBox)().First(Function(t) IPAddress.TryParse(t.Text, any)).Text = ip
    End Sub

    ''' <summary>Opening enables the print button and locks Exit, closing undoes both, then Exit closes the form.</summary>
    Public Sub OpenCloseAndExit(ByVal form As Form, ByVal open As String, ByVal close As String, ByVal print As String)
        Assert.Empty(Click(form, open))
        Assert.True(Not Button(form, open).Enabled AndAlso Button(form, close).Enabled AndAlso Button(form, print).Enabled AndAlso Not Button(form, "Exit").Enabled)
        Assert.Empty(Click(form, close))
        Assert.True(Button(form, open).Enabled AndAlso Not Button(form, close).Enabled AndAlso Not Button(form, print).Enabled AndAlso Button(form, "Exit").Enabled)
        Assert.Empty(Click(form, "Exit"))
        Assert.True(form.IsDisposed)
    End Sub

    ''' <summary>Clicks the button and answers the dialogs it opens; returns the message boxes' texts.</summary>
    Public Function Click(ByVal form As Form, ByVal caption As String, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Return Answer(Sub() Button(form, caption).PerformClick(), onDialog)
    End Function

    ''' <summary>Does what a user does and answers the dialogs that it opens; returns the message boxes' texts.</summary>
    Public Function Answer(ByVal act As Action, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If open.GetType().Name = "MessageBoxForm" Then
                                           shown.Add(CStr(open.GetType().GetField("msgbox_text", Hidden).GetValue(open)))
                                           open.Close()
                                       ElseIf open.Modal AndAlso onDialog IsNot Nothing Then
                                           onDialog(open)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        act()
        timer.Stop()
        Return shown
    End Function

    ''' <summary>Lets the form's timers run until the condition holds, for ten seconds or the seconds given at most.</summary>
    Public Function Wait(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        Return condition()
    End Function

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>The threads started while a file dialog is awaited, by the object that they were started on.</summary>
    Private ReadOnly started As New Dictionary(Of Object, Thread)

    ''' <summary>Set where a file dialog is awaited; each thread started from there on, and from those, is kept in started
    ''' as it begins: Mono starts it through a helper that holds the thread's own start method.</summary>
    Private ReadOnly watching As New AsyncLocal(Of Boolean)(
        Sub(change)
            Dim helper = CType(GetType(Thread).GetField("m_Delegate", Hidden).GetValue(Thread.CurrentThread), [Delegate])?.Target
            If change.ThreadContextChanged AndAlso change.CurrentValue AndAlso helper IsNot Nothing Then
                Dim target = CType(helper.GetType().GetField("_start", Hidden).GetValue(helper), [Delegate]).Target
                If target IsNot Nothing Then
                    SyncLock started
                        started(target) = Thread.CurrentThread
                    End SyncLock
                End If
            End If
        End Sub)

    ''' <summary>Answers a file dialog, as a user does, once it has read its folder and made the thumbnails of its pictures:
    ''' opens the file, or cancels where it is Nothing. Answered earlier, Mono's dialog can wait on its thumbnail thread for ever.</summary>
    Public Function Pick(ByVal file As String) As Action(Of Form)
        watching.Value = True
        Return Sub(dialog)
                   Dim view = dialog.Controls.Cast(Of Control)().Single(Function(c) c.GetType().Name = "MWFFileView")
                   Dim thumbnails = view.GetType().GetField("thumbCreator", Hidden).GetValue(view)
                   Dim thread As Thread = Nothing
                   SyncLock started
                       If thumbnails Is Nothing OrElse Not started.TryGetValue(thumbnails, thread) OrElse thread.IsAlive Then Return
                   End SyncLock
                   If file IsNot Nothing Then
                       dialog.Controls.OfType(Of ComboBox)().Single(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*")).Text = file
                   End If
                   Button(dialog, If(file Is Nothing, "Cancel", "Open")).PerformClick()
               End Sub
    End Function

    ''' <summary>A .bmp file of w x h pixels, white with a black square in its top left corner.</summary>
    Public Function Bitmap(ByVal w As Integer, ByVal h As Integer) As String
        Dim file = Path.Combine(Path.GetTempPath(), "sample-vb-" & w & "x" & h & ".bmp")
        Using image As New System.Drawing.Bitmap(w, h), g = System.Drawing.Graphics.FromImage(image)
            g.Clear(System.Drawing.Color.White)
            g.FillRectangle(System.Drawing.Brushes.Black, 0, 0, h \ 2, h \ 2)
            image.Save(file, System.Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Return file
    End Function

    ''' <summary>The raster images (GS v 0) in a recording: width in dots, height, and whether any dot is set.</summary>
    Public Function Images(ByVal rec As String) As List(Of Tuple(Of Integer, Integer, Boolean))
        Dim found As New List(Of Tuple(Of Integer, Integer, Boolean))
        Dim i = rec.IndexOf(ChrW(29) & "v0")
        While i >= 0
            Dim bytes = AscW(rec(i + 4)) + 256 * AscW(rec(i + 5)), h = AscW(rec(i + 6)) + 256 * AscW(rec(i + 7))
            found.Add(Tuple.Create(bytes * 8, h, rec.Substring(i + 8, bytes * h).Any(Function(c) c <> ChrW(0))))
            i = rec.IndexOf(ChrW(29) & "v0", i + 8 + bytes * h)
        End While
        Return found
    End Function
End Module

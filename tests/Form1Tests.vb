' Runs Form1 on the X display of xvfb-run, with the user32.dll stand-in of stubs/ on LD_LIBRARY_PATH.
' The tests of one class run one at a time, as Mono's Windows Forms needs.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Processes launched through Start, so Dispose can kill and await each one when the test ends
    ''' and none outlives it.
    ''' </summary>
    Private ReadOnly started As New List(Of Process)

    <Fact>
    Public Sub ListsProcessesAndRefreshReadsThemAgain()
        ' Started before the form exists, so it must already be in the list the form builds on
        ' showing.
        Dim first As Process = Start("xmessage", "first")
        Using form As Form1 = ShowForm()
            Assert.NotNull(RowOf(form, first))
            Dim second As Process = Start("xmessage", "second")
            ' Started after the form was shown, so its absence proves the list is not live and
            ' only RefreshBtn reads processes again.
            Assert.Null(RowOf(form, second))
            form.RefreshBtn.PerformClick()
            Assert.NotNull(RowOf(form, second))
            ' The number of rows carrying an icon key must equal the number of images, so
            ' refreshing must not pile up images.
            Assert.Equal(form.ProcessListView.Items.Cast(Of ListViewItem).Count(Function(item) item.ImageKey <> ""), form.ProcessListView.SmallImageList.Images.Count)
            ' A shell loop that keeps spawning and reaping short-lived children, so processes
            ' appear and vanish while the five refreshes below enumerate them; any exception fails
            ' the test.
            Start("sh", "-c ""while :; do /bin/true; done""")
            For refresh As Integer = 1 To 5
                form.RefreshBtn.PerformClick()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub InfoShowsTheAboutBox()
        Using form As Form1 = ShowForm()
            Dim title As String = Nothing
            Dim closer As New Timer() With {.Interval = 200}
            ' Runs on the UI thread while the about box's message loop is active, records the
            ' first other open form's title and closes it.
            AddHandler closer.Tick,
                Sub()
                    For Each open As Form In Application.OpenForms
                        If open IsNot form Then
                            title = open.Text
                            open.Close()
                            Exit For
                        End If
                    Next
                End Sub
            closer.Start()
            ' If the box is shown modally, this returns only after the timer has closed it.
            form.AboutBtn.PerformClick()
            closer.Dispose()
            Assert.Equal("About", title)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRenamesTheSelectedProcessWindowAndItsChildWindows()
        Dim target As Process = Start("xmessage", "-title Before text")
        ' The output reads like "xwininfo: Window id: 0x... "Before"", so the fourth
        ' space-separated token is the window id.
        Dim windowId As String = Run("xwininfo", "-name Before").Split(" "c)(3)
        Using form As Form1 = ShowForm()
            RowOf(form, target).Selected = True
            ' Non-ASCII text checks that characters reach X intact; Run reads xwininfo output as
            ' UTF-8.
            form.NewTitleTxt.Text = "Fenêtre ünïcode"
            form.ChangeBtn.PerformClick()
        End Using
        ' Keeps the window's own line plus each child line, which starts with its 0x id.
        Dim windows As String() = Run("xwininfo", "-tree -id " & windowId).Split(ControlChars.Lf).Where(Function(line) line.Contains(windowId) OrElse line.TrimStart().StartsWith("0x")).ToArray()
        ' More than one line means child windows were checked as well.
        Assert.True(windows.Length > 1)
        Assert.All(windows, Sub(line) Assert.Contains(" ""Fenêtre ünïcode""", line))
    End Sub

    <Fact>
    Public Sub UpdateRenamesNothingWithoutASelectedWindow()
        ' Sleep opens no window.
        Dim windowless As Process = Start("sleep", "60")
        Using form As Form1 = ShowForm()
            form.NewTitleTxt.Text = "Renamed"
            ' Clicked with no row selected.
            form.ChangeBtn.PerformClick()
            RowOf(form, windowless).Selected = True
            form.RefreshBtn.PerformClick()
            form.ChangeBtn.PerformClick()
            RowOf(form, windowless).Selected = True
            form.ChangeBtn.PerformClick()
        End Using
        ' The whole window tree is searched, so no window anywhere may carry the title.
        Assert.DoesNotContain("Renamed", Run("xwininfo", "-root -tree"))
    End Sub

    Private Function ShowForm() As Form1
        Dim form As New Form1()
        form.Show()
        ' Lets pending show and load messages run so the list is filled before tests read it.
        Application.DoEvents()
        Return form
    End Function

    Private Function RowOf(form As Form1, proc As Process) As ListViewItem
        For Each item As ListViewItem In form.ProcessListView.Items
            ' Column 1 holds the process name and column 2 its id.
            If item.SubItems(1).Text = proc.ProcessName AndAlso item.SubItems(2).Text = proc.Id.ToString() Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Private Function Start(fileName As String, arguments As String) As Process
        Dim proc As Process = Process.Start(fileName, arguments)
        started.Add(proc)
        ' Gives the program time to start and map its window before it is looked up.
        Threading.Thread.Sleep(500)
        Return proc
    End Function

    Private Function Run(fileName As String, arguments As String) As String
        Dim info As New ProcessStartInfo(fileName, arguments) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        info.EnvironmentVariables("LC_ALL") = "C.UTF-8"
        Using proc As Process = Process.Start(info)
            ' Output is read before waiting so a full pipe cannot block the child from exiting.
            Dim output As String = proc.StandardOutput.ReadToEnd()
            proc.WaitForExit()
            Return output
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each proc As Process In started
            proc.Kill()
            proc.WaitForExit()
        Next
    End Sub
End Class

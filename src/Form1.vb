' Lists every running process that has a main window title, and rewrites the text of a chosen
' process's window and of all its child windows. Loading the form builds the list columns and
' fills the rows, Refresh rebuilds the rows, and selecting a row enables the update button. On
' click, the process ID stored in the row's third column is turned into a window handle by
' enumerating top-level windows. The new text is then sent to that window with WM_SETTEXT and set
' on each child through EnumChildWindows. The title string reaches the child callback through
' unmanaged memory that lives only for that enumeration.
Imports System.Runtime.InteropServices
Public Class Form1

    Private Const WM_SETTEXT As Integer = &HC
    Private Const GWL_HWNDPARENT As Integer = -8
    Private SelectedWindowTitle As String

    Private Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As UInteger, wParam As IntPtr, lParam As String) As IntPtr
    Private Declare Auto Function EnumWindows Lib "user32.dll" (lpEnumFunc As EnumWindowsProc, lParam As Integer) As Boolean
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (hWnd As IntPtr, ByRef processId As Integer) As Integer
    Private Declare Function SetWindowLong Lib "user32.dll" (hWnd As IntPtr, nIndex As Integer, dwNewLong As IntPtr) As Integer
    Private Declare Auto Function FindWindow Lib "user32.dll" (lpClassName As String, lpWindowName As String) As IntPtr
    Private Declare Function SetWindowInfo Lib "user32.dll" (hWnd As IntPtr, fn As UInteger, un As UInteger, data As String) As Boolean
    Private Declare Function EnumChildWindows Lib "user32.dll" (hWnd As IntPtr, lpEnumFunc As EnumChildProc, lParam As IntPtr) As Boolean

    Public Sub New()
        InitializeComponent()
        ' ChangeBtn has no Handles clause, so this line is its only wiring to the click handler.
        AddHandler ChangeBtn.Click, AddressOf ChangeBtn_Click
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ProcessListView.View = View.Details
        ProcessListView.GridLines = True
        ProcessListView.Columns.Add("Window Title", 200)
        ProcessListView.Columns.Add("Process Name", 150)
        ProcessListView.Columns.Add("ID", 80)
        ProcessListView.SmallImageList = New ImageList()
        AddHandler ProcessListView.SelectedIndexChanged, AddressOf ProcessList_SelectedIndexChanged

        RefreshProcessList()
    End Sub

    Private Sub RefreshProcessList()
        ProcessListView.Items.Clear()
        ' Icons are keyed by process ID, so the image list is emptied along with the rows to keep
        ' keys of ended processes from lingering.
        ProcessListView.SmallImageList.Images.Clear()

        For Each proc As Process In Process.GetProcesses()
            ' Processes with no main window report an empty title and are skipped, so only
            ' windowed applications appear.
            If Not String.IsNullOrEmpty(proc.MainWindowTitle) Then
                Dim item As New ListViewItem(proc.MainWindowTitle)
                ' A process that ends during the refresh no longer has a name to read and is left out.
                Try
                    item.SubItems.Add(proc.ProcessName)
                Catch ex As InvalidOperationException
                    Continue For
                End Try
                item.SubItems.Add(proc.Id.ToString())

                ' Reading MainModule or extracting its icon can fail for some processes, and any
                ' exception here leaves the row in the list without an image.
                Try
                    Dim iconHandle As Icon = Icon.ExtractAssociatedIcon(proc.MainModule.FileName)
                    ProcessListView.SmallImageList.Images.Add(proc.Id.ToString(), iconHandle)
                    iconHandle.Dispose()
                    ' ImageKey uses the same ID string as the image list key, so process 4120 gets
                    ' key "4120".
                    item.ImageKey = proc.Id.ToString()
                Catch ex As Exception
                End Try

                ProcessListView.Items.Add(item)
            End If
        Next
    End Sub

    Private Function FindWindowByProcessId(processId As Integer) As IntPtr
        Dim searchResult As New EnumWindowsCallback(processId)
        ' The callback object carries the target ID and stores the first matching handle in
        ' Result, which stays IntPtr.Zero when no top-level window belongs to the process.
        EnumWindows(AddressOf searchResult.EnumerateWindows, 0)
        Return searchResult.Result
    End Function

    Private Sub ProcessList_SelectedIndexChanged(sender As Object, e As EventArgs)
        ChangeBtn.Enabled = ProcessListView.SelectedItems.Count > 0
    End Sub

    Private Function EnumChildWindowCallback(hWnd As IntPtr, lParam As IntPtr) As Boolean
        ' The title is read back from the unmanaged buffer for each child, and returning True lets
        ' EnumChildWindows go on to every descendant.
        NativeMethods.SetWindowText(hWnd, Marshal.PtrToStringAuto(lParam))
        Return True
    End Function

    Private Sub ChangeWindowTitleWithEnumChildWindows(windowHandle As IntPtr, newTitle As String)
        ' lParam can only carry a pointer, so the title is copied to unmanaged memory.
        ' EnumChildWindows returns only after all callbacks have run, which is why the buffer is
        ' freed in Finally afterwards.
        Dim titlePtr As IntPtr = Marshal.StringToHGlobalAuto(newTitle)
        Try
            EnumChildWindows(windowHandle, AddressOf EnumChildWindowCallback, titlePtr)
        Finally
            Marshal.FreeHGlobal(titlePtr)
        End Try
    End Sub

    Private Sub ChangeBtn_Click(sender As Object, e As EventArgs)
        ' Under Mono, Refresh clears the list without a SelectedIndexChanged, so Update can be
        ' clicked with no row selected.
        If ProcessListView.SelectedItems.Count = 0 Then
            Return
        End If

        ' SubItems(2) is the ID column filled in RefreshProcessList, where SubItems(0) is the
        ' title and SubItems(1) is the process name.
        Dim windowHandle As IntPtr = FindWindowByProcessId(Integer.Parse(ProcessListView.SelectedItems(0).SubItems(2).Text))
        If windowHandle <> IntPtr.Zero Then
            ' A Declare hands a String back ByRef; the parentheses keep NewTitleTxt.Text as typed.
            SendMessage(windowHandle, WM_SETTEXT, IntPtr.Zero, (NewTitleTxt.Text))
            ' Every child control of the window, such as buttons and edit boxes, also receives the
            ' new title as its text.
            ChangeWindowTitleWithEnumChildWindows(windowHandle, NewTitleTxt.Text)
        End If
    End Sub

    Private Sub RefreshBtn_Click(sender As Object, e As EventArgs) Handles RefreshBtn.Click
        RefreshProcessList()
    End Sub

    Private Sub AboutBtn_Click(sender As Object, e As EventArgs) Handles AboutBtn.Click
        Dim message As String =
            "Window Title Changer v1.0" + vbCrLf + vbCrLf +
            "Created by Contoso Tools" + vbCrLf +
            "Visit us at www.contosotools.example" + vbCrLf + vbCrLf +
            "For bug reports or inquiries," + vbCrLf +
            "please feel free to visit our website and submit the Contact Us form."

        MessageBox.Show(message, "About", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Class EnumWindowsCallback
        Private ReadOnly targetProcessId As Integer
        Public Result As IntPtr

        Public Sub New(processId As Integer)
            Result = IntPtr.Zero
            targetProcessId = processId
        End Sub

        Public Function EnumerateWindows(hWnd As IntPtr, lParam As Integer) As Boolean
            Dim processId As Integer
            ' The owning process ID comes back through the ByRef argument, and the returned thread
            ' ID is ignored.
            GetWindowThreadProcessId(hWnd, processId)

            ' The match is the first top-level window enumerated for the process, which need not
            ' be its main window.
            If processId = targetProcessId Then
                Result = hWnd
                ' Returning False stops EnumWindows at the first match.
                Return False
            End If

            Return True
        End Function
    End Class

    Friend Class NativeMethods
        Public Declare Auto Function SetWindowText Lib "user32.dll" (hWnd As IntPtr, lpString As String) As Boolean
    End Class

    Private Delegate Function EnumChildProc(hWnd As IntPtr, lParam As IntPtr) As Boolean
    Private Delegate Function EnumWindowsProc(hWnd As IntPtr, lParam As Integer) As Boolean

End Class

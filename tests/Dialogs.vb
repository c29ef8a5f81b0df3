Imports System.Reflection

''' <summary>
''' Answers the modal boxes that Form1 opens while a test drives it. Under Mono every MessageBox and
''' the folder dialog is a form in Application.OpenForms, and this WinForms Timer ticks inside their
''' modal loops. Message boxes are recorded and closed; the folder dialog gets Folder and OK, or
''' Cancel when Folder is Nothing.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public FolderDialogShown As Boolean
    Private ReadOnly Folder As String
    Private Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance
    Private WithEvents Ticker As New Timer With {.Interval = 50}

    Public Sub New(folder As String)
        Me.Folder = folder
        Ticker.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf box Is Form1 OrElse Not box.Visible Then Continue For
            If box.GetType().Name = "DialogForm" Then
                FolderDialogShown = True
                Dim dialog = CType(box.GetType().GetField("owner", Hidden).GetValue(box), FolderBrowserDialog)
                If Folder IsNot Nothing Then dialog.SelectedPath = Folder
                box.DialogResult = If(Folder Is Nothing, DialogResult.Cancel, DialogResult.OK)
            Else
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", Hidden).GetValue(box)))
                box.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class

''' <summary>
''' Dialog that shows this machine's code for the given application name and takes a registration
''' code, typed or pasted. Pressing register writes the code pair through Class_CheckRegiter, then
''' checks it and reports the result.
''' </summary>
Public Class frmRegister

    Dim CurrentMachineCode As String
    Dim CurrentRegister As OperateRegistryClass.Register

    Dim CurrentCheckRegiter As Class_CheckRegiter

    Public Sub New(ByVal AppName As String)
        InitializeComponent()
        CurrentCheckRegiter = New Class_CheckRegiter(AppName)
        CurrentMachineCode = CurrentCheckRegiter.MachineCode
        ' CheckRegister reads this box, not the cached machine code, so any edit here is what gets
        ' written and checked.
        txtOrderID.Text = CurrentMachineCode
    End Sub

    Private Sub frmRegister_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs however the form closes, so an empty code box always forces Cancel.
        If txtRegisterCode.Text = "" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        If CheckRegister() Then
            MsgBox("successful")
        Else
            MsgBox("Disabled Register")
        End If
    End Sub

    Private Function CheckRegister() As Boolean
        Dim OutState As Boolean
        ' The pair is stored before it is checked, so it is written even when the check fails.
        CurrentCheckRegiter.WriteRegisterString(txtOrderID.Text, txtRegisterCode.Text)
        OutState = CurrentCheckRegiter.CheckRegisterString(txtOrderID.Text, txtRegisterCode.Text)

        Return OutState
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Paste inserts at the caret, replacing only the selected text.
        txtRegisterCode.Paste(Clipboard.GetText)
    End Sub

    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class

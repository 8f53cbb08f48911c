Imports System.Reflection

' The forms and the working folder are shared by every test, so none run in parallel.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests

    ' The Form1 that My.Forms makes, as OnCreateMainForm takes it at the start.
    Private Shared Function MyForm1() As Form1

        Dim Forms As Object = GetType(Form1).Assembly.GetType("VatSync.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return Forms.GetType().GetProperty("Form1").GetValue(Forms)

    End Function

    <Fact>
    Public Sub StartShowsLabelAndIconFromResources()

        Dim Form As Form1 = MyForm1()

        Assert.StartsWith("Sync All Vat", Form.Controls("Label1").Text)
        Assert.Equal(16, Form.Icon.Width)

    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()

        Dim Form As Form1 = MyForm1()

        Form.Show()
        CType(Form.Controls("btClose"), Button).PerformClick()

        Assert.True(Form.IsDisposed)

    End Sub

End Class

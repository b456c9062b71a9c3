Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub ProgramStartsWithForm1AndItsVersionedTitle()
        Dim appType = GetType(Form1).Assembly.GetType("CalleTec.My.MyApplication")
        Dim app = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim main As Form = appType.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(app)
        Assert.IsType(Of Form1)(main)
        main.Show()
        Try
            Dim v = GetType(Form1).Assembly.GetName().Version
            Assert.StartsWith("Pellemex Systems eS-WiFI Demo - v" & v.Major & "." & v.Minor & "." & v.Build & "." & v.Revision, main.Text)
        Finally
            main.Hide()
        End Try
    End Sub

End Class

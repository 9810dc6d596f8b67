Imports System.Reflection

Public Class StartTests
    <Fact>
    Public Sub MDIParent1IsTheMainForm()
        ' MyApplication is reached by reflection because it is Friend in the application's
        ' assembly.
        Dim app As Type = GetType(SmartFPNet.DBClass).Assembly.GetType("SmartFPNet.My.MyApplication")
        Dim instance As Object = Activator.CreateInstance(app, True)
        ' Calling OnCreateMainForm directly sets MainForm without starting the application.
        app.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(instance, Nothing)
        Assert.IsType(Of SmartFPNet.MDIParent1)(app.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(instance))
    End Sub
End Class

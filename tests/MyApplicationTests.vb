Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Devices
Imports Xunit

''' <summary>
''' Needs a display: .ci/run starts Xvfb.
''' </summary>
Public Class MyApplicationTests

    <Fact>
    Public Sub NetworkChangeShowsItsStatusOnForm1()
        Dim app = GetType(NorthwindClient.Form1).Assembly
        ' The True argument lets CreateInstance use a non-public constructor; this is a new
        ' instance, not the running application's.
        Dim application = Activator.CreateInstance(app.GetType("My.MyApplication"), True)
        Dim handler = application.GetType().GetMethod("MyApplication_NetworkAvailabilityChanged", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Forms and Form1 resolve late-bound at run time, giving Form1's default instance, whose
        ' label the handler is expected to set.
        Dim form1 = app.GetType("My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing).Form1
        Dim label As ToolStripStatusLabel = GetType(NorthwindClient.Form1).GetProperty("NetStatusLabel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form1)

        For Each status In {"Disconnected", "Connected"}
            ' Cleared each pass so NotNull proves the handler set an image for this status.
            label.Image = Nothing
            ' IsAvailable is true only for "Connected", so the loop covers both the connected and
            ' the disconnected case.
            handler.Invoke(application, {Nothing, New NetworkAvailableEventArgs(status = "Connected")})
            Assert.Equal(status, label.Text)
            Assert.NotNull(label.Image)
        Next
    End Sub

End Class

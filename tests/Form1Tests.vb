''' <summary>Form1's jobs on config.ini, each done the way a user does it.</summary>
Public Class Form1Tests

    <Fact>
    Public Sub StartShowsTheCalendarsAndUsersOfTheConfig()
        Dim config As String = NewConfig("[Indexes]", "GCindex=2", "Userindex=2",
            "[GroupCalendars]", "1=/Office_1/Staff", "2=/Office_1/Board",
            "[Users]", "1=alice@example.com", "2=bob@example.com")
        Using form As WindowsApplication1.Form1 = OpenForm1(config)
            Assert.Equal({"/Office_1/Staff", "/Office_1/Board"}, form.ListBox1.Items.Cast(Of String)())
            Assert.Equal({"alice@example.com", "bob@example.com"}, form.ListBox2.Items.Cast(Of String)())
            Assert.Equal(config, form.Label17.Text)
        End Using
    End Sub

End Class

' Opens SettingsForm, which nothing in the program itself opens. It reads its config the way the
' form does: through the ini file next to the startup folder, or the default config path there.
Module Program

    <STAThread>
    Sub Main()
        Application.Run(New WindowsApplication1.SettingsForm())
    End Sub

End Module

' Reads single configuration values from Settings.xml in the application's base directory.
' SettingsFileRead takes a SettingOption and loads and parses the whole file on every call. It
' then returns the text of the matching child element under the root Config element. Nothing is
' cached, so edits to the file take effect on the next call.
Imports System.Xml.Linq


Public Module Setting

    ' Funktion - Readsettings
    Public Enum SettingOption As Byte
        ''' <summary>
        ''' Each member selects the child element of Config with the same name in SettingsFileRead.
        ''' </summary>
        Server
        User
        Password
        DBPath_MPTVSeries
        StartDelay
        EndDelay
        File
        MoveFile
        SeriesPath
    End Enum

    Public Function SettingsFileRead(ByVal Knoten As SettingOption) As String

        Dim ns As XNamespace = XNamespace.Get("")
        Dim conf As XName = ns.GetName("Config")

        Dim SettingServer As XName = ns.GetName("Server")
        Dim SettingUser As XName = ns.GetName("User")
        Dim SettingPassword As XName = ns.GetName("Password")
        Dim SettingDBPath_MPTVSeries As XName = ns.GetName("DBPath_MPTVSeries")
        Dim SettingStartDelay As XName = ns.GetName("StartDelay")
        Dim SettingEndDelay As XName = ns.GetName("EndDelay")
        Dim SettingFile As XName = ns.GetName("File")
        Dim SettingMoveFile As XName = ns.GetName("MoveFile")
        Dim SettingSeriesPath As XName = ns.GetName("SeriesPath")

        Dim Einstellungen As XDocument

        ' Load throws if the file is missing or is not well-formed XML, and nothing here catches
        ' it, so the exception reaches the caller.
        Einstellungen = XDocument.Load(AppDomain.CurrentDomain.BaseDirectory & "\Settings.xml")
        ' This default is returned when no Case matches, for example a Byte value cast to
        ' SettingOption that is outside the enum.
        SettingsFileRead = Nothing

        Select Case Knoten
            Case SettingOption.Server
                ' Value on the element sequence gives the text of the first match. It gives
                ' Nothing when the root is not named Config or the child is absent, so callers can
                ' receive Nothing.
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingServer).Value
            Case SettingOption.User
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingUser).Value
            Case SettingOption.Password
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingPassword).Value
            Case SettingOption.DBPath_MPTVSeries
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingDBPath_MPTVSeries).Value
            Case SettingOption.StartDelay
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingStartDelay).Value
            Case SettingOption.EndDelay
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingEndDelay).Value
            Case SettingOption.File
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingFile).Value
            Case SettingOption.MoveFile
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingMoveFile).Value
            Case SettingOption.SeriesPath
                SettingsFileRead = Einstellungen.Elements(conf).Elements(SettingSeriesPath).Value
        End Select

        Einstellungen = Nothing

    End Function

End Module

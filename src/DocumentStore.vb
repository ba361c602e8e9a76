Imports DordeRex.Windows

Namespace Global.Miridor.Addins.Intradoc

    ''' <summary>
    ''' The Intradoc document store: the folder that avo.ini names under [Intradoc] Store,
    ''' holding a folder for each department, and in it one for each year.
    ''' </summary>
    Friend Module DocumentStore

        Friend Function Folder(ByVal sysDep As String, ByVal sysYear As String) As String
            Dim iniFilePath As String = String.Format(
                "{0}\DordeRex\Miridor\avo.ini",
                Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
            Dim cp As ConfigParser = New ConfigParser(iniFilePath)
            Return Path.Combine(cp.GetValue("Intradoc", "Store"), sysDep, sysYear)
        End Function

    End Module

End Namespace

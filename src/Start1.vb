Imports System.Configuration
Imports System.IO

''' <summary>
''' The program's start: the settings of its own config file into the globals, then the tables,
''' the feature flags and the trial clock. My.MyApplication runs it before the menu opens.
''' </summary>
Module Start1

    Public Sub startup1()
        Dim exepath As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim settings As KeyValueConfigurationCollection = ConfigurationManager.OpenExeConfiguration(exepath).AppSettings.Settings

        mysqlconnstring = settings("mysqlconnstring").Value
        DbaseName = settings("DbaseName").Value
        dbPath1 = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(exepath), settings("dbPath1").Value))
        If Not dbPath1.EndsWith(Path.DirectorySeparatorChar) Then dbPath1 &= Path.DirectorySeparatorChar
        datapasswd1 = settings("datapasswd1").Value
        BackupPath = settings("BackupPath").Value
        BackupString1 = settings("BackupString1").Value
        SysKey = settings("SysKey").Value
        CoKey = settings("CoKey").Value
        coname1 = settings("coname1").Value
        coname2 = settings("coname2").Value
        shopno = settings("shopno").Value
        shoptext = settings("shoptext").Value
        shoptel = settings("shoptel").Value
        shopadd1 = settings("shopadd1").Value
        shopadd2 = settings("shopadd2").Value
        shopadd3 = settings("shopadd3").Value
        cofeature = settings("cofeature").Value
        isCreateTable = CBool(settings("isCreateTable").Value)
        ' backup.bat and restore.bat are run by bare name.
        ChDir(dbPath1)

        todate1 = Today
        mainmenu = 2
        isDelTable = False
        dictmain()
        checkfeature1()
        temptime = Now
        FormatTime(temptime)
        trial_FTime = temptime
    End Sub
End Module

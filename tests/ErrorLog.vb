Imports System.IO

''' <summary>
''' The component's error log in a test's log folder.
''' </summary>
Friend Module ErrorLog
    Friend Function ReadText(ByVal folder As String) As String
        Dim logFile As String = Path.Combine(folder, "Pelvera RVM - Error Log.txt")
        Return If(File.Exists(logFile), File.ReadAllText(logFile), "")
    End Function
End Module

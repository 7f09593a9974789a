' Stand-in for the Windows Script Host's shortcut object (COM library IWshRuntimeLibrary), which
' cannot be had without Windows. Only the members SetConfig calls are here. Save writes the
' shortcut as a plain text file at the path given, one value a line:
'   [Shortcut]
'   TargetPath=<program>
'   WorkingDirectory=<folder>
'   IconLocation=<icon file>
Imports System.IO

Namespace Global.IWshRuntimeLibrary

    Public Interface IWshShortcut
        Property TargetPath As String
        Property WorkingDirectory As String
        Property IconLocation As String
        Sub Save()
    End Interface

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class WshShortcut
        Implements IWshShortcut

        Private ReadOnly m_Path As String

        Public Sub New(ByVal PathLink As String)
            m_Path = PathLink
        End Sub

        Public Property TargetPath As String = "" Implements IWshShortcut.TargetPath
        Public Property WorkingDirectory As String = "" Implements IWshShortcut.WorkingDirectory
        Public Property IconLocation As String = "" Implements IWshShortcut.IconLocation

        Public Sub Save() Implements IWshShortcut.Save
            File.WriteAllLines(m_Path, New String() {"[Shortcut]", "TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation})
        End Sub
    End Class

End Namespace

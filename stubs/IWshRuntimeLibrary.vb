' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary), which is not to be had here.
' Only the members that the program calls: Save writes the shortcut's settings to its path as plain
' "Name=value" lines, not in the .lnk binary format.
Namespace IWshRuntimeLibrary
    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New IWshShortcut(PathLink)
        End Function
    End Class

    Public Class IWshShortcut
        Private ReadOnly m_strFullName As String

        Friend Sub New(ByVal strFullName As String)
            m_strFullName = strFullName
        End Sub

        Public Property TargetPath As String
        Public Property WorkingDirectory As String
        Public Property WindowStyle As Integer
        Public Property Description As String
        Public Property IconLocation As String

        Public Sub Save()
            System.IO.File.WriteAllLines(m_strFullName, {
                "TargetPath=" & TargetPath,
                "WorkingDirectory=" & WorkingDirectory,
                "WindowStyle=" & WindowStyle,
                "Description=" & Description,
                "IconLocation=" & IconLocation})
        End Sub
    End Class
End Namespace

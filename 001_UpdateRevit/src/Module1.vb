''' <summary>
''' Copies an add-in manifest found beside the working directory into the add-ins folder on the same
''' drive, rewriting C: drive letters, and reports the result in a message box.
''' </summary>
Module Module1

    Sub Main()

        Dim AddinName As String = "MEW_Check.addin"
        Dim RevitVersion As String = "2023"
        Dim FilePath As String = Environment.CurrentDirectory()
        ' If the working directory lacks that folder name, the path stays unchanged and the read
        ' below falls into the catch.
        FilePath = FilePath.Replace("UpdateRevitPlugin", "Addin\" & AddinName)

        ' First is the drive letter, e.g. D from D:\Tools\..., giving D:\ProgramData\....
        Dim TargetPath As String = FilePath.First & ":\ProgramData\Autodesk\Revit\Addins\" & RevitVersion & "\" & AddinName

        Dim writer As System.IO.StreamWriter = Nothing
        Dim line As System.String = ""
        Try
            Using sr As New System.IO.StreamReader(FilePath)
                writer = New System.IO.StreamWriter(TargetPath)
                line = sr.ReadLine

                Do While line IsNot Nothing
                    ' Only the literal C: is rewritten, so manifest paths follow the drive the
                    ' tool runs from.
                    If line.Contains(":") Then line = line.Replace("C:", FilePath.First & ":")

                    writer.WriteLine(line)

                    line = sr.ReadLine
                Loop
            End Using

            writer.Close()
            MsgBox("MEP Check Tool installed successfully")
        Catch ex As Exception
            ' Closes the target if it was opened before the failure.
            If writer IsNot Nothing Then writer.Close()
            MsgBox("File " & AddinName & " cannot be found, please reinstall RALNONO")
        End Try

    End Sub


End Module

' The script hooks of the export to a file ("To file"), compiled and run by RENLEZA's ScriptControl:
' Before_ToFile before the file is written, After_ToFile once it is closed. Each gets the Hashtable
' that ScriptControl.Run passes (its MethodParameters); After_ToFile finds the file's path under "FileName".
Module Script

    Function Before_ToFile(parameters As Hashtable) As Object
        Console.WriteLine("Script: Before_ToFile, the export to a file starts")
        Return Nothing
    End Function

    Function After_ToFile(parameters As Hashtable) As Object
        Console.WriteLine("Script: After_ToFile, the export to a file is written: " & parameters("FileName"))
        Return Nothing
    End Function

End Module

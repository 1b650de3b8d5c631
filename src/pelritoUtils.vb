Module pelritoUtils

    ''' <summary>
    ''' Reads a number as SaveJGWFile writes it, one to a line of the .jgw.
    ''' </summary>
    Public Function ToDouble(ByVal s As String) As Double
        Return CDbl(s)
    End Function

    ''' <summary>
    ''' Returns the field at the 0-based index, or "" past the last field.
    ''' </summary>
    Public Function getCSVField(ByVal iField As Integer, ByVal sText As String, ByVal sDelim As String) As String
        Dim sFields As String() = Split(sText, sDelim)
        If iField >= sFields.Length Then Return ""
        Return sFields(iField)
    End Function

    Public Function getCSVFieldI(ByVal iField As Integer, ByVal sText As String, ByVal sDelim As String) As Integer
        Return CInt(getCSVField(iField, sText, sDelim))
    End Function

    ''' <summary>
    ''' Deletes the file where it exists. Throws nothing: the caller checks File.Exists afterwards.
    ''' </summary>
    Public Sub DeleteFile(ByVal sFile As String)
        Try
            If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

End Module

' Stand-in for the LanguageResource library (not in the first commit), written from its callers in
' 010_FormHandler: New LanguageResource(culture) and getValue(key). The texts of a culture are read
' from Language\<culture name>.resx beside the program (for example Language\ar-SA.resx); a key
' without a text, or a culture without a file, gives "" so that the callers keep their own text.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Resources

Namespace LanguageResource
    Public Class LanguageResource
        Private ReadOnly oTexts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal Culture As CultureInfo)
            Dim sFile As String = Path.Combine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Language"), Culture.Name & ".resx")
            If Not File.Exists(sFile) Then Exit Sub
            Using oReader As New ResXResourceReader(sFile)
                For Each oEntry As DictionaryEntry In oReader
                    oTexts(CStr(oEntry.Key)) = CStr(oEntry.Value)
                Next
            End Using
        End Sub

        Public Function getValue(ByVal Key As String) As String
            Dim sText As String = Nothing
            If Key IsNot Nothing AndAlso oTexts.TryGetValue(Key, sText) Then Return sText
            Return ""
        End Function
    End Class
End Namespace

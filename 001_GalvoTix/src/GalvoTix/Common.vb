Namespace Galvotix
''' <summary>
''' Loads the texts and images bundled in the program into the tables that the pages read.
''' </summary>
Public Class Common

    ' The columns of the text table (Resources\TextResource.tsv), one name per caption.
    Public Enum TextColumnNames
        err
        License
        message
        config1
        next1
        cancel1
        linkLabel1
        form1
        prev1
        selectFolder
        messageConfig
        installFolder1
        programGroup1
        browse
        installFolder2
        messageProcess
        messageComplete
        finish1
    End Enum

    'resourceをメモリーに展開する
    Public Function SetupResource() As Boolean
        Dim asm = GetType(Common).Assembly
        Try
            ' Japanese only where the culture is exactly ja-JP, English for every other culture.
            Dim lang = If(String.Compare(Threading.Thread.CurrentThread.CurrentCulture.Name, "ja-JP", True) = 0, "ja-JP", "en")
            Dim lines As String()
            Using reader As New IO.StreamReader(asm.GetManifestResourceStream("TextResource.tsv"), Text.Encoding.UTF8)
                lines = reader.ReadToEnd().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End Using
            Dim header = lines(0).Split(vbTab(0))
            Dim row = lines.Select(Function(l) l.Split(vbTab(0))).First(Function(cells) cells(0) = lang)
            For Each name In [Enum].GetNames(GetType(TextColumnNames))
                gTextResourceTbl(name) = row(Array.IndexOf(header, name))
            Next

            For Each fileName In gImageFileNames
                gImageResourceTbl(fileName) = Image.FromStream(asm.GetManifestResourceStream(fileName))
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class

''' <summary>
''' What SetupResource loads, and the defaults of the settings page.
''' </summary>
Public Module GlobalResources
    Public gTextResourceTbl As New Dictionary(Of String, String)
    Public gImageResourceTbl As New Dictionary(Of String, Image)
    Public gImageFileNames As String() = {"logo.png"}

    Public Const DEFAULT_INSTALL_FOLDER As String = "C:\Program Files (x86)\GalvoTix MetaTrader4"
    Public Const DEFAULT_PROGRAM_GROUP As String = "GalvoTix MetaTrader4"
End Module
End Namespace

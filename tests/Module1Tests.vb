Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports serializandoObjetos
Imports Xunit

' Both tests change the current folder and the console, so they stay in one class and never run side by side.
Public Class Module1Tests
    ''' <summary>
    ''' Gives each test a new empty temporary folder as the current directory, so relative file
    ''' names read and written during the test land there, and it replaces console input with two
    ''' empty lines so console reads get text instead of waiting on a keyboard.
    ''' </summary>
    Private Shared Function PastaVazia() As String
        Dim pasta As String = Directory.CreateTempSubdirectory().FullName
        Environment.CurrentDirectory = pasta
        Console.SetIn(New StringReader(vbLf & vbLf))
        Return pasta
    End Function

    <Fact>
    Public Sub MainSalvaERestauraOsTresArtigos()
        Dim pasta As String = PastaVazia()
        Dim saida As New StringWriter()
        Console.SetOut(saida)
        ' Main runs with its console output captured in saida, which the checks below search.
        Module1.Main()
        Assert.Contains("Serializando objetos artigo no. 1", saida.ToString())
        Assert.Contains("Serializando objetos II artigo no. 2", saida.ToString())
        Assert.Contains("Serializando DataSet artigo no. 3", saida.ToString())
        Assert.True(File.Exists(Path.Combine(pasta, "artigoInfo.txt")))
    End Sub

    <Fact>
    Public Sub RestaurarRecusaTipoNaoPermitido()
        PastaVazia()
        ' The relative name resolves inside the temporary folder set by PastaVazia.
        Using gravar As New FileStream("outro.bin", FileMode.Create)
            Dim lista As New ArrayList()
            lista.Add(New Hashtable())
            Call New BinaryFormatter().Serialize(gravar, lista)
        End Using
        ' The test passes only if restoring a list that holds a Hashtable throws
        ' SerializationException.
        Assert.Throws(Of SerializationException)(Sub() Module1.RestaurarArquivoSerializado("outro.bin"))
    End Sub
End Class

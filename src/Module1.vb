' Builds a list of three Exemplo records and writes it to artigoInfo.txt with BinaryFormatter. It
' then reads the same file back and prints each record. Main must call the save routine first,
' because the restore routine opens the file with FileMode.Open, which fails if the file is
' missing. When reading, ArtigoBinder limits the deserialized types to ArrayList, Object arrays
' and Exemplo.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data

Module Module1
<Serializable()> Public Class Exemplo
    Public artigoTitulo As String
    Public artigoNumero As Int16
End Class

Private Class ArtigoBinder
    Inherits SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        ' Types are matched by full name only, and the assembly name is ignored. Any other type
        ' name throws, which stops deserialization of unexpected content.
        If typeName = GetType(ArrayList).FullName Then Return GetType(ArrayList)
        If typeName = GetType(Object()).FullName Then Return GetType(Object())
        If typeName = GetType(Exemplo).FullName Then Return GetType(Exemplo)
        Throw New SerializationException("Tipo não permitido: " & typeName)
    End Function
End Class

Sub SalvarArquivoSerializado()
    Dim oArrEx As New ArrayList()

    Dim novoExemplo As New Exemplo
    novoExemplo.artigoTitulo = "Serializando objetos"
    novoExemplo.artigoNumero = 1
    oArrEx.Add(novoExemplo)

    novoExemplo = New Exemplo
    novoExemplo.artigoTitulo = "Serializando objetos II"
    novoExemplo.artigoNumero = 2
    oArrEx.Add(novoExemplo)

    novoExemplo = New Exemplo
    novoExemplo.artigoTitulo = "Serializando DataSet"
    novoExemplo.artigoNumero = 3
    oArrEx.Add(novoExemplo)

    ' FileMode.Create overwrites any existing file.
    Dim gravarInfo As New FileStream("artigoInfo.txt", FileMode.Create)

    Dim oFormatBin As New BinaryFormatter
    oFormatBin.Serialize(gravarInfo, oArrEx)
    gravarInfo.Close()
End Sub

Sub RestaurarArquivoSerializado(ByVal arquivo As String)
    Dim serFormatBin As New BinaryFormatter
    serFormatBin.Binder = New ArtigoBinder()
    Dim arrEx As ArrayList
    Using ler As New FileStream(arquivo, FileMode.Open)
        arrEx = serFormatBin.Deserialize(ler)
    End Using

    ' Each list item is converted to Exemplo as the loop runs.
    For Each ex As Exemplo In arrEx
        Console.WriteLine(ex.artigoTitulo & " artigo no. " & ex.artigoNumero)
    Next
    Console.WriteLine("Pressione Enter para Continuar...")
    Console.ReadLine()

End Sub

Sub Main()
    SalvarArquivoSerializado()
    RestaurarArquivoSerializado("artigoInfo.txt")
    Console.WriteLine("Arquivo serializado com sucesso.")
    Console.ReadLine()
End Sub

End Module

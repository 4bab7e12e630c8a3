''' <summary>Lanceur de l'assistant d'importation (import.exe, lancé par l'administration).</summary>
Module modImport
    <STAThread()>
    Sub Main(ByVal args() As String)
        Syvoza.Import.ImpObj.import.MainDLLEntry(args)
    End Sub
End Module

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("OPUSCAD.Tests")>

''' <summary>
''' Start of the stand-alone OPUS CAD: Form2 hosts the OPUSCad control, which first reads the command line
''' (comma-separated: 2 = workbook, 3 = sheet, 4 = cell, 5 = project .poc) as it did when it was its own program.
''' </summary>
Module Inicio

    <STAThread()>
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Dim principal As New Form2
        principal.OpusCad1.Obtener_Linea_Comando()
        Application.Run(principal)
    End Sub

End Module

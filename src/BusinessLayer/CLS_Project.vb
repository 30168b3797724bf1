Namespace BusinessLayer

    ''' <summary>
    ''' Verifies the project databases for the VERIFYTABLES, VERIFYTABLESNOFORMS and CHKAUTO
    ''' arguments. Each step adds a row (Paso, Porcentaje) to ProgressTable, which xFrmProgress
    ''' follows, and writes "[PROGRESS]n" to the pipe when one is set.
    ''' </summary>
    Public Class CLS_Project

        Public ReadOnly ProgressTable As New DataTable("Progress")
        Public namedPipeClientStream As System.IO.Pipes.NamedPipeClientStream

        Public Sub New()
            ProgressTable.Columns.Add("Paso", GetType(String))
            ProgressTable.Columns.Add("Porcentaje", GetType(Integer))
        End Sub

        Public Sub VerifyProjectDatabases(ByVal config As PROCNASA.BusinessLayer.CLS_Config99)
            ' The module's routines read the program's gCONFIG.
            [GLOBAL].gCONFIG = config
            ReportProgress("Verificando base de datos eBook", 0)
            VerificaEstructuraEBook()
            ReportProgress("Verificando base de datos Estuder", 33)
            VerificaEstructuraEstuder()
            ReportProgress("Generando libros internos", 66)
            genInternalBooks()
            ReportProgress("Verificación terminada", 100)
        End Sub

        Private Sub ReportProgress(ByVal paso As String, ByVal porcentaje As Integer)
            ProgressTable.Rows.Add(paso, porcentaje)
            If namedPipeClientStream IsNot Nothing Then
                Dim ByteArray As Byte() = System.Text.Encoding.ASCII.GetBytes("[PROGRESS]" + porcentaje.ToString())
                namedPipeClientStream.Write(ByteArray, 0, ByteArray.Length)
            End If
        End Sub

    End Class

End Namespace

Module Module1

    ''' <summary>
    ''' The program's database: table TabUser in Common\.
    ''' </summary>
    Public Conn As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Common\TabUser.txt")

End Module

Module Module1

    ''' <summary>
    ''' The program's database: table TabUser in Common\.
    ''' </summary>
    Public Conn As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Common\TabUser.txt")

    ''' <summary>
    ''' Opens Conn and reads the super administrator's row of TabUser; the caller closes both.
    ''' </summary>
    Public Function ReadSuperAdmin() As Data.OleDb.OleDbDataReader
        Dim CMd As New Data.OleDb.OleDbCommand("Select * From TabUser Where (User = ?)", Conn)
        CMd.Parameters.AddWithValue("User", "超级管理员")
        If Conn.State = ConnectionState.Closed Then Conn.Open()
        Dim DataR As Data.OleDb.OleDbDataReader = CMd.ExecuteReader
        DataR.Read()
        Return DataR
    End Function

End Module

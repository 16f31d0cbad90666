' Prints every row of one table in an Access database as comma-separated console lines, then fills
' in a fixed date wherever one column is NULL. One connection and one command serve both
' statements, so the reader is closed before the update runs. Any failure prints its message and
' ends Main.
Imports System.Data.OleDb

Module MyModule
    Sub Main()
        ' The database file is looked up in the executable's folder, not the working directory.
        Dim sMdb As String = _
                System.IO.Path.GetDirectoryName( _
                    System.Windows.Forms.Application.ExecutablePath) & _
                    "\販売管理C.mdb"
        Dim sSQL As String = Nothing

        Dim iConn As New OleDb.OleDbConnection
        Dim iComm As New OleDb.OleDbCommand
        Dim iDR As OleDb.OleDbDataReader

        Dim nColumn As Integer
        Dim i As Integer

        iConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                "Data Source=" & sMdb & ";"

        Try
            iConn.Open()
            iComm.Connection = iConn
            iComm.CommandType = CommandType.Text
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Exit Sub
        End Try

        sSQL = "select * from 社員マスタ"
        iComm.CommandText = sSQL

        Try
            iDR = iComm.ExecuteReader
        Catch ex As Exception
            iConn.Close()
            Console.WriteLine(ex.Message)
            Exit Sub
        End Try

        ' FieldCount is read once because every row of one result set has the same columns.
        nColumn = iDR.FieldCount

        Dim sType As System.Type

        While iDR.Read()
            For i = 0 To nColumn - 1
                ' The comma goes before each column except the first, so lines have no trailing
                ' comma.
                If i <> 0 Then
                    Console.Write(",")
                End If
                If Not iDR.IsDBNull(i) Then
                    sType = iDR.GetFieldType(i)

                    If sType.Name = "String" Then
                        Console.Write(iDR.GetValue(i))
                    ElseIf sType.Name = "Int32" Then
                        Console.Write(iDR.GetInt32(i).ToString)
                    ElseIf sType.Name = "DateTime" Then
                        Console.Write(iDR.GetDateTime(i).ToString)
                    Else
                        Console.Write(iDR.GetValue(i).ToString)
                    End If
                Else
                    ' A NULL prints nothing, leaving an empty field between two commas.
                    Console.Write("")
                End If
            Next

            Console.WriteLine("")
        End While

        ' The command's connection must have no open reader before ExecuteNonQuery can run on it.
        iDR.Close()

        ' Only NULL rows match, so a second run changes no rows.
        sSQL = "update 社員マスタ set 生年月日 = '2000/01/01' where 生年月日 is NULL"
        iComm.CommandText = sSQL

        Try
            iComm.ExecuteNonQuery()
        Catch ex As Exception
            iConn.Close()
            Console.WriteLine(ex.Message)
            Exit Sub
        End Try

        iConn.Close()
    End Sub
End Module

Imports MySql.Data.MySqlClient

''' <summary>
''' Opens and closes two shared connections held in public fields, one to a MySQL database and one
''' through OleDb. Each open function returns True at once when its field already holds an open
''' connection. Otherwise it builds a new connection from the given string, opens it and returns
''' True. On any exception it returns False with a message box that only mySQLVerbOeffnen can
''' suppress. The close functions return True on success and False when closing throws.
''' </summary>
Public Class clsVerbindungOeffnen
    Public cmysqlConn As MySqlConnection
    Public SQLDatenConn As System.Data.OleDb.OleDbConnection

    Public Function mySQLVerbOeffnen(ByVal CoString As String, Optional ByVal OhneMeldung As Boolean = False) As Boolean

        Try
            If Not IsNothing(cmysqlConn) Then
                If (cmysqlConn.State = ConnectionState.Open) Then
                    mySQLVerbOeffnen = True
                    Exit Function
                Else
                    ' A field whose connection is not open is replaced by a new connection object
                    ' rather than reopened.
                    cmysqlConn = New MySqlConnection(CoString)
                    cmysqlConn.Open()
                    mySQLVerbOeffnen = True
                    Exit Function
                End If
            Else
                cmysqlConn = New MySqlConnection(CoString)
                cmysqlConn.Open()
                mySQLVerbOeffnen = True
                Exit Function
            End If
        Catch myException As System.Exception
            ' OhneMeldung set to True lets callers get the False result without a message box.
            If OhneMeldung = False Then
                MessageBox.Show(myException.Message & "Die Verbindug zur Internetdatenbank konnte nicht geöffnet werden.")
            End If

            mySQLVerbOeffnen = False
            Exit Function
        End Try
    End Function

    Public Function AccessVErb(ByVal CoString As String, ByVal IStAccess As String) As Boolean

        Try
            If Not IsNothing(SQLDatenConn) Then
                If (SQLDatenConn.State = ConnectionState.Open) Then
                    AccessVErb = True
                    Exit Function
                Else
                    SQLDatenConn = New System.Data.OleDb.OleDbConnection(CoString)
                    SQLDatenConn.Open()
                    AccessVErb = True
                    Exit Function
                End If
            Else
                SQLDatenConn = New System.Data.OleDb.OleDbConnection(CoString)
                SQLDatenConn.Open()
                AccessVErb = True
                Exit Function
            End If
        Catch myException As System.Exception
            ' The exception text comes first, and the fixed German notice is appended right after
            ' it.
            MessageBox.Show(myException.Message & "Die Verbindug zur lokalen Datenbank konnte nicht geöffnet werden.")
            AccessVErb = False
            Exit Function
        End Try
    End Function

    Public Function AccessSchliessen() As Boolean

        Try
            If Not IsNothing(SQLDatenConn) Then
                If SQLDatenConn.State = ConnectionState.Open Then SQLDatenConn.Close()
            End If
            ' Returns True also when no connection exists or it is already closed.
            AccessSchliessen = True
        Catch myException As System.Exception
            MessageBox.Show(myException.Message & "Die Verbindug zur lokalen Datenbank konnte nicht geschlossen werden.")
            AccessSchliessen = False
            Exit Function
        End Try

    End Function
    Public Function MySQLDBSchliessen() As Boolean
        Try
            ' When cmysqlConn is Nothing, Close throws, so the function returns False.
            cmysqlConn.Close()
            MySQLDBSchliessen = True
        Catch myException As Exception
            MySQLDBSchliessen = False
            Exit Function
        End Try
    End Function

End Class

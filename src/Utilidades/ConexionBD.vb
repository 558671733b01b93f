' The program's connection to its Access database through OleDb. Under Mono, OleDb cannot be
' created (its constructor, and then its finalizer, throw NotImplementedException), so there a
' replacement hands on to Mono's SQLite on the same file, and _conexion stays Nothing. The file is
' named by the setting RutaBaseDatos.
Imports System.Data.OleDb

Namespace Global.Utilidades

    Public Class ConexionBD

        Public _conexion As OleDbConnection
        Private conexion As IDbConnection

        Public Shared Function AbrirConexion() As ConexionBD
            Dim bd As New ConexionBD
            Dim ruta As String = IO.Path.Combine(Application.StartupPath, Global.Buscar_Actualizaciones.My.Settings.RutaBaseDatos)
            If Type.GetType("Mono.Runtime") Is Nothing Then
                bd._conexion = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ruta)
                bd.conexion = bd._conexion
            Else
                bd.conexion = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & ruta)
            End If
            bd.conexion.Open()
            Return bd
        End Function

        Public Function ConsultaBD_DataTableReader(sql As String) As DataTableReader
            Using cmd As IDbCommand = conexion.CreateCommand()
                cmd.CommandText = sql
                Dim tabla As New DataTable
                tabla.Load(cmd.ExecuteReader())
                Return tabla.CreateDataReader()
            End Using
        End Function

        Public Sub GrabacionBD(sql As String)
            Using cmd As IDbCommand = conexion.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace

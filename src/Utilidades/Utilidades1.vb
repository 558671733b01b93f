' The program's utilities: this machine's ids (its disk and its processor) and the licence state,
' kept in the registry under HKEY_CURRENT_USER\Software\<nombre>, with one subkey per licence key.
' With nothing stored, the program is unlicensed (demo).
Imports Microsoft.Win32

Namespace Global.Utilidades

    ''' <summary>
    ''' The registry root is fixed from nombre at construction. The root key holds RegOk and
    ''' Instalacion, and each licence key is a subkey holding its own string, its Numero counter and
    ''' its Caducidad date.
    ''' </summary>
    Public Class Utilidades1

        Public disco_num As String
        Public proc As String
        Public procAzure As String = ""
        Public tipo_programa As String = ""
        Public cod_tipo_programa As Integer
        Public EstadoAz As Integer
        Public TipoLicAz As Integer
        Public fCadAz As Date
        Private raiz As String

        Public Sub New(bd As ConexionBD, ruta As String, ejecutable As String, nombre As String, rutaPrograma As String)
            raiz = "Software\" & nombre.Trim()
            ' The disk id is the drive's total size in bytes written as uppercase hex; for
            ' example, 274877906944 bytes gives "4000000000", so drives of identical size give the
            ' same id.
            disco_num = New IO.DriveInfo(IO.Path.GetPathRoot(rutaPrograma)).TotalSize.ToString("X")
            proc = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER")
            ' PROCESSOR_IDENTIFIER is set on Windows. Elsewhere the first "model name" line of
            ' /proc/cpuinfo is used, keeping only the text between its first and second colon, and
            ' First throws if no such line exists.
            If proc Is Nothing Then
                proc = IO.File.ReadAllLines("/proc/cpuinfo").First(Function(l) l.StartsWith("model name")).Split(":"c)(1).Trim()
            End If
        End Sub

        ''' <summary>
        ''' CreateSubKey opens the key writable and creates it when absent, so every reader here
        ''' also creates its key; Clave("") stands for the root itself.
        ''' </summary>
        Private Function Clave(key As String) As RegistryKey
            Return Registry.CurrentUser.CreateSubKey(raiz & "\" & key)
        End Function

        ''' <summary>
        ''' Throws unless the value is exactly yyyy-MM-dd, so callers either check for the value or
        ''' write it first.
        ''' </summary>
        Private Shared Function LeerFecha(reg As RegistryKey, nombre As String) As Date
            Return Date.ParseExact(CStr(reg.GetValue(nombre)), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Sub RegOk(cadena As String, key As String, valor As String)
            ' Numero is read and then written through two separate opens; the first call on a key
            ' stores 1.
            Dim numero As Integer = numeroActual(key)
            Using reg As RegistryKey = Clave(key)
                reg.SetValue(valor, cadena)
                reg.SetValue("Numero", numero + 1)
            End Using
        End Sub

        Public Function numeroActual(key As String) As Integer
            Using reg As RegistryKey = Clave(key)
                Return CInt(reg.GetValue("Numero", 0))
            End Using
        End Function

        Public Sub ModificarCad(key As String, fecha As Date)
            Using reg As RegistryKey = Clave(key)
                ' The invariant culture and a fixed pattern let LeerFecha parse the date under any
                ' locale.
                reg.SetValue("Caducidad", fecha.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
            End Using
        End Sub

        Public Function ObtenerFechaCaducidad() As Date
            Dim fecha As New Date(1900, 1, 1)
            Using reg As RegistryKey = Clave("")
                For Each key As String In reg.GetSubKeyNames()
                    Using sub_reg As RegistryKey = reg.OpenSubKey(key)
                        If sub_reg.GetValue("Caducidad") IsNot Nothing Then
                            Dim caducidad As Date = LeerFecha(sub_reg, "Caducidad")
                            If caducidad > fecha Then fecha = caducidad
                        End If
                    End Using
                Next
            End Using
            ' With no key holding Caducidad, this stays 1900-01-01, which is always in the past.
            Return fecha
        End Function

        Public Sub RegOkWin()
            Using reg As RegistryKey = Clave("")
                reg.SetValue("RegOk", 1)
            End Using
        End Sub

        Public Function ObtenerTipoLic() As Integer
            Dim registrado As Integer
            Using reg As RegistryKey = Clave("")
                registrado = CInt(reg.GetValue("RegOk", 0))
            End Using
            ' An expiry of today still counts as licensed, while one of yesterday gives 0 even
            ' with RegOk set.
            Return If(registrado = 1 AndAlso ObtenerFechaCaducidad() >= Date.Today, 1, 0)
        End Function

        Public Function obtenerF_Instalacion() As Date
            Using reg As RegistryKey = Clave("")
                If reg.GetValue("Instalacion") Is Nothing Then
                    ' Only the first call stores today; later calls return that first date.
                    reg.SetValue("Instalacion", Date.Today.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
                End If
                Return LeerFecha(reg, "Instalacion")
            End Using
        End Function

        Public Sub RepararDatosTerminal(key As String)
            Using reg As RegistryKey = Clave(key)
                reg.SetValue("Terminal", disco_num & proc)
            End Using
        End Sub

    End Class

End Namespace

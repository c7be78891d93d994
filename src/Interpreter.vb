''' <summary>
''' Each of the six methods only writes a console line pairing an uppercase label with a fixed
''' number from 1 to 6. No state is kept, and the two functions always return the constant code
''' "1234ABC" and the reading 0.
''' </summary>
Public Class Interpreter
    Public Sub levantarBrazo()
        Console.WriteLine("LEVANTAR BRAZOooooooooooooooooooooooo :: " + CStr(1))
    End Sub

    Public Sub bajarBrazo()
        Console.WriteLine("BAJAR BRAZO :: " + CStr(2))
    End Sub

    Public Sub encenderAlarma()
        Console.WriteLine("ENCENDER ALARMA :: " + CStr(3))
    End Sub

    Public Sub apagarAlarma()
        Console.WriteLine("APAGAR ALARMA :: " + CStr(4))
    End Sub

    Public Function obtenerCodigoVehiculo() As String
        Console.WriteLine("OBTENER CODIGO VEHICULO :: " + CStr(5))
        Return "1234ABC"
    End Function

    Public Function obtenerDatosSensor() As Integer
        Console.WriteLine("OBTENER DATOS SENSOR :: " + CStr(6))
        Return 0
    End Function

End Class

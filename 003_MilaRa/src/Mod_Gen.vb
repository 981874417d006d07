''' <summary>
''' The shared error handler that the input controls import (MilaRa.Mod_Gen.poEx).
''' </summary>
Public Module Mod_Gen

    Public poEx As New Handling("MilaRa")

End Module

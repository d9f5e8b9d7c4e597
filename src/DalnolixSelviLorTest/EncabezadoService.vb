Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class EncabezadoService
  ''' <summary>
  ''' Holds the embedded resources from which GetDefault takes the built-in logo image.
  ''' </summary>
  Private Shared RM As New System.Resources.ResourceManager("dalnolix.SelviLor.Test.Logo", GetType(EncabezadoService).Assembly())
  Private Shared Function GetPath() As String
    ' Both reading and saving use this one file beside the executable, so a saved header is what
    ' the next load returns.
    Return Path.Combine(Application.StartupPath, "BV.Test.hdr")
  End Function
  Shared Function GetEncabezado() As InfEncabezado
    ' A missing file, or an error while opening or deserializing, falls through to GetDefault, so
    ' callers get the built-in header instead of an exception.
    If File.Exists(GetPath) Then
      Try
        Dim FileStream As New FileStream(GetPath, FileMode.Open)
        Dim Formatter As New BinaryFormatter
        Try
          Dim Encabezado As InfEncabezado
          ' Expects the stream to hold an InfEncabezado as written by SetEncabezado.
          Encabezado = Formatter.Deserialize(FileStream)
          FileStream.Close()
          GetEncabezado = Encabezado
          Exit Function
        Catch ex As Exception
        End Try
        FileStream.Close()
      Catch ex As Exception
      End Try
    End If
    GetEncabezado = GetDefault()
  End Function
  Shared Function GetDefault() As InfEncabezado
    GetDefault = New InfEncabezado
    With GetDefault
      .Empresa = "EMPRESA EJEMPLO S.R.L."
      .Linea1 = "Calle Ejemplo 123 - C1000AAA Ciudad Ejemplo - País "
      .Linea2 = "http://www.empresa.example - Email: contacto@empresa.example"
      .Linea3 = "Tel/Fax: +00 (00) 0000-0000"
      .Logo = RM.GetObject("Logo")
    End With
  End Function
  Shared Function SetEncabezado(ByVal Value As InfEncabezado) As Boolean
    Try
      ' FileMode.Create truncates any existing file, so each save fully replaces the earlier
      ' header.
      Dim FileStream As New FileStream(GetPath, FileMode.Create)
      Dim Formatter As New BinaryFormatter
      Try
        Formatter.Serialize(FileStream, Value)
        FileStream.Close()
        SetEncabezado = True
        Exit Function
      Catch ex As Exception
      End Try
      FileStream.Close()
    Catch ex As Exception
    End Try
    ' Reached only when creating the file or serializing threw.
    SetEncabezado = False
  End Function
End Class

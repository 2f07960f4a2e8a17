' Builds and tests SQL Server connection strings and computes EAN-13 check digits; the functions
' share no state and can be called in any order.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Public Module Utiles

    Public Function CrearCadenaConexion(dataSource As String, initialCatalog As String, user As String, password As String) As String
        Return String.Format("Data Source= {0};Min Pool Size=0;Max Pool Size=10024;Pooling=true;Initial Catalog={1};Persist Security Info=False;User ID={2};Password={3};Connect Timeout=40", dataSource, initialCatalog, user, password)
    End Function

    Public Function ValidarConexion(cadena As String) As Boolean
        Dim r As Boolean = False
        Const regexConnectTimeout As String = "Connect\s*?Timeout\s*?=\s*\d*"
        ' Any Connect Timeout setting is rewritten to 4 seconds so a dead server fails fast;
        ' strings without one are left unchanged.
        Dim connect As String = Regex.Replace(cadena, regexConnectTimeout, "Connect Timeout = 4", RegexOptions.IgnoreCase)

        ' Any failure to open the connection returns False, with no detail kept.
        Try
            Using conn As New SqlConnection(connect)
                conn.Open()
                conn.Close()
                r = True
            End Using
        Catch ex As Exception
        Finally

        End Try
        Return r
    End Function

    Public Function ChecksumEAN13(barcode As String) As (id As Integer, [error] As String)
        Dim retorno As (id As Integer, [error] As String) = (0, "")
        Dim sumaPeso1 As Integer = 0
        Dim sumaPeso3 As Integer = 0
        ' Reading indices 11 down to 0, odd steps (11, 9, ..., 1) get weight 3 and even steps
        ' weight 1.
        Dim n As Integer = 11
        Try
            Dim sum As Integer
            For i = 1 To 12
                If i Mod 2 Then
                    sumaPeso3 = sumaPeso3 + Val(barcode(n))
                Else
                    sumaPeso1 = sumaPeso1 + Val(barcode(n))
                End If
                n = n - 1
            Next
            sum = sumaPeso1 + 3 * sumaPeso3
            ' Example: sum 47 gives 3; sum 40 gives 0, not 10.
            retorno.id = (10 - (sum Mod 10)) Mod 10

        Catch ex As Exception
            ' Input shorter than twelve characters lands here, with id left at 0.
            retorno.error = ex.Message
        End Try

        Return retorno
    End Function

End Module

' Reads rows of the Foundation table into Foundation objects. FoundationDAL opens a fresh
' SqlConnection per call from the connection string of its Conction_DB instance, runs a query, and
' passes each row to MapReaderToFoundation. That method fills every property through
' GetReaderValue or, for Logo, GetReaderBytes. Both helpers turn NULL, missing or unconvertible
' columns into defaults instead of throwing. The public methods log any other failure through
' MainClass.WriteLog rather than propagating it.
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Plain property bag with one property per Foundation column; nothing here validates it, and in
''' this code only MapReaderToFoundation fills it.
''' </summary>
Public Class Foundation
    Public Property Id As Integer
    Public Property NameA As String
    Public Property NameE As String
    Public Property AddressA As String
    Public Property AddressE As String
    Public Property Bsn_No As String
    Public Property Licence_No As String
    Public Property Activity As String
    Public Property Tel As String
    Public Property Mobile As String
    Public Property Fax As String
    Public Property Email As String
    Public Property Website As String
    Public Property Logo As Byte()
    Public Property Tax_No As String
    Public Property Code_Email As String
    Public Property OtherA1 As String
    Public Property OtherA2 As String
    Public Property OtherE1 As String
    Public Property OtherE2 As String

    Public Property Street_AR As String
    Public Property District_AR As String
    Public Property City_AR As String
    Public Property Address_AR As String

    Public Property Street_EN As String
    Public Property District_EN As String
    Public Property City_EN As String
    Public Property Address_EN As String

    Public Property BuildingNumber As String
    Public Property Additional_Number As String


    Public Property Owner_Name_AR As String
    Public Property Owner_Name_EN As String


    Public Property Activity_EN As String
End Class

Public Class FoundationDAL
    ''' <summary>
    ''' Created once per DAL instance and used only for its Connction_String; each query still opens
    ''' and disposes its own connection.
    ''' </summary>
    Private ReadOnly Conction_DB As Conction_DB = New Component_Managment.Conction_DB()

    ''' <summary>
    ''' Returns Nothing both when no row matches and when anything fails, so callers cannot tell the
    ''' two cases apart; failures show up only in the log.
    ''' </summary>
    Public Function GetFoundationById(ByVal id As Integer) As Foundation
        Try


            Using conn As New SqlConnection(Conction_DB.Connction_String)
                Using cmd As New SqlCommand("SELECT TOP 1 * FROM Foundation WHERE id = @id", conn)
                    ' A typed parameter keeps id out of the SQL text.
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = id
                    conn.Open()
                    ' SingleRow lets the provider stop after the first row; returning from inside
                    ' the Using blocks still disposes the reader, command and connection.
                    Using reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If reader.Read() Then
                            Return MapReaderToFoundation(reader)
                        End If
                    End Using
                End Using
            End Using
            Return Nothing
        Catch ex As Exception
            MainClass.WriteLog("GetFoundationById", ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Never returns Nothing: an empty table gives an empty list, and a failure midway returns the
    ''' rows already added, e.g. two of five if reading breaks on the third row.
    ''' </summary>
    Public Function GetAllFoundations() As List(Of Foundation)
        Dim foundationsList As New List(Of Foundation)()

        Try
            Using conn As New SqlConnection(Conction_DB.Connction_String)
                Using cmd As New SqlCommand("SELECT * FROM Foundation", conn)
                    conn.Open()
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            foundationsList.Add(MapReaderToFoundation(reader))
                        End While
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MainClass.WriteLog("GetAllFoundations", ex)
        End Try

        Return foundationsList
    End Function

    ''' <summary>
    ''' A column absent from the result leaves its property at the default (0 for Id, Nothing for
    ''' the others) rather than failing the whole row.
    ''' </summary>
    Private Function MapReaderToFoundation(ByVal reader As SqlDataReader) As Foundation
        Return New Foundation() With {
            .Id = GetReaderValue(Of Integer)(reader, "id"),
            .NameA = GetReaderValue(Of String)(reader, "nameA"),
            .NameE = GetReaderValue(Of String)(reader, "nameE"),
            .AddressA = GetReaderValue(Of String)(reader, "AddressA"),
            .AddressE = GetReaderValue(Of String)(reader, "AddressE"),
            .Bsn_No = GetReaderValue(Of String)(reader, "bsn_no"),
            .Licence_No = GetReaderValue(Of String)(reader, "licence_no"),
            .Activity = GetReaderValue(Of String)(reader, "Activity"),
            .Tel = GetReaderValue(Of String)(reader, "Tel"),
            .Mobile = GetReaderValue(Of String)(reader, "Mobile"),
            .Fax = GetReaderValue(Of String)(reader, "Fax"),
            .Email = GetReaderValue(Of String)(reader, "Email"),
            .Website = GetReaderValue(Of String)(reader, "website"),
            .Logo = GetReaderBytes(reader, "Logo"),
            .Tax_No = GetReaderValue(Of String)(reader, "tax_no"),
            .Code_Email = GetReaderValue(Of String)(reader, "Code_Email"),
            .OtherA1 = GetReaderValue(Of String)(reader, "OtherA1"),
            .OtherA2 = GetReaderValue(Of String)(reader, "OtherA2"),
            .OtherE1 = GetReaderValue(Of String)(reader, "OtherE1"),
            .OtherE2 = GetReaderValue(Of String)(reader, "OtherE2"),
            .Street_AR = GetReaderValue(Of String)(reader, "Street_AR"),
            .District_AR = GetReaderValue(Of String)(reader, "District_AR"),
            .City_AR = GetReaderValue(Of String)(reader, "City_AR"),
            .Address_AR = GetReaderValue(Of String)(reader, "Address_AR"),
            .Street_EN = GetReaderValue(Of String)(reader, "Street_EN"),
            .District_EN = GetReaderValue(Of String)(reader, "District_EN"),
            .City_EN = GetReaderValue(Of String)(reader, "City_EN"),
            .Address_EN = GetReaderValue(Of String)(reader, "Address_EN"),
            .BuildingNumber = GetReaderValue(Of String)(reader, "BuildingNumber"),
            .Additional_Number = GetReaderValue(Of String)(reader, "Additional_Number"),
            .Owner_Name_AR = GetReaderValue(Of String)(reader, "Owner_Name_AR"),
            .Owner_Name_EN = GetReaderValue(Of String)(reader, "Owner_Name_EN"),
            .Activity_EN = GetReaderValue(Of String)(reader, "Activity_EN")
        }
    End Function

    ''' <summary>
    ''' defaultValue falls back to Nothing, i.e. 0 for Integer and Nothing for String; every failure
    ''' path, including a missing column or a failed conversion, returns it.
    ''' </summary>
    Private Function GetReaderValue(Of T)(ByVal reader As SqlDataReader, ByVal columnName As String, Optional ByVal defaultValue As T = Nothing) As T
        Try
            Dim ordinal As Integer = reader.GetOrdinal(columnName)
            If reader.IsDBNull(ordinal) Then
                Return defaultValue
            End If

            Dim value As Object = reader.GetValue(ordinal)
            ' Strings go through Convert.ToString so a non-string column still maps, e.g. an int
            ' 1200 becomes "1200"; the CObj step lets a String be converted to the generic T.
            If GetType(T) Is GetType(String) Then
                Return CType(CObj(Convert.ToString(value)), T)
            Else
                ' ChangeType converts compatible types, e.g. a bigint 7 becomes Integer 7; an
                ' incompatible or overflowing value throws and is caught below.
                Return CType(Convert.ChangeType(value, GetType(T)), T)
            End If
        Catch
            Return defaultValue
        End Try
    End Function

    Private Function GetReaderBytes(ByVal reader As SqlDataReader, ByVal columnName As String) As Byte()
        Try
            Dim ordinal As Integer = reader.GetOrdinal(columnName)
            If reader.IsDBNull(ordinal) Then
                Return Nothing
            End If
            ' DirectCast succeeds only when the column already holds a Byte array; any other type
            ' throws and yields Nothing through the Catch.
            Return DirectCast(reader.GetValue(ordinal), Byte())
        Catch
            Return Nothing
        End Try
    End Function

End Class

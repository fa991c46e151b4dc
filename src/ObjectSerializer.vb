Imports System
Imports System.IO.IsolatedStorage
Imports System.IO
Imports System.Security.Cryptography
Imports Laserfiche.UI
Imports System.Xml
Imports System.Xml.Serialization

Public NotInheritable Class ObjectSerializer
    '*********************************************************************************
    '* The methods in this class are used to serialize and de-serialize objects. 
    '* Serialization allows the state of an object to be stored and later retrieved
    '* to reconstruct the object.
    '*********************************************************************************

#Region "Constants"
    Private Const SerializedFileName As String = ".\..\FtpSites.xml"
#End Region    'Constants

    Private Sub New()
        ' this class is non-creatable and only supports shared methods
    End Sub

#Region "Serialize object to string"
    '*************************************************************************************
    '* This section contains methods that will serialize a given object to a string
    '*************************************************************************************
    ''' <summary>
    ''' Serialize the given object to a string
    ''' </summary>
    ''' <returns>A string containing the serialized state of the object</returns>
    ''' <remarks>This method will not work on classes that have 
    ''' circular object references.  In that case, you must manually walk the object graph.
    ''' </remarks>
    Public Shared Function Serialize(ByVal objectToSerialize As Object) As String
        Dim serializedString As String = String.Empty
        Try
            'Serialize the object's public properties
            Using writer As New StringWriter()
                Dim x As New XmlSerializer(objectToSerialize.GetType())
                x.Serialize(writer, objectToSerialize)
                serializedString = writer.ToString()
            End Using
        Catch ex As Exception
            LfMessageBox.Show("Error serializing object.  " & ex.Message, "Error", LfMessageBoxConfiguration.Error)
            serializedString = String.Empty
        End Try

        Return serializedString
    End Function 'Serialize
#End Region

#Region "Deserialize object from string"
    '*************************************************************************************
    '* This section contains methods that will de-serialize an object from a string
    '*************************************************************************************
    ''' <summary>
    ''' De-serializes a string to a given object type
    ''' </summary>
    ''' <returns>An object of the given type</returns>
    Public Shared Function Deserialize(Of T As New)(ByVal xml As String) As T
        Dim deserializedObj As New T()

        Try
            'Deserialize the object
            If Not String.IsNullOrEmpty(xml) Then
                Using reader As New StringReader(xml)
                    Dim s As New XmlSerializer(GetType(T))
                    deserializedObj = CType(s.Deserialize(reader), T)
                End Using 'reader
            End If

        Catch ex As Exception
            LfMessageBox.Show("Error deserializing object.  " & ex.Message, "Error", LfMessageBoxConfiguration.Error)
        End Try

        Return deserializedObj
    End Function 'Deserialize
#End Region

#Region "Write Object to File"
    '*************************************************************************************
    '* This section contains methods that will serialize and write an object to a file
    '*************************************************************************************
    Public Shared Sub WriteToFile(ByVal objectToSerialize As Object, Optional ByVal alternateFileName As String = "")
        Try
            Dim filePath As String
            If String.IsNullOrEmpty(alternateFileName) Then
                filePath = Path.GetDirectoryName((New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)).LocalPath) & SerializedFileName
            Else
                filePath = alternateFileName
            End If

            'Serialize the object's public properties
            Using fileWriter As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                Dim x As New XmlSerializer(objectToSerialize.GetType())
                x.Serialize(fileWriter, objectToSerialize)
            End Using
        Catch ex As Exception
            LfMessageBox.Show("Error serializing object to file.  " & ex.Message, "Error", LfMessageBoxConfiguration.Error)
        End Try
    End Sub 'WriteToFile

    Public Shared Sub WriteToEncryptedFile(ByVal objectToSerialize As Object, Optional ByVal alternateFileName As String = "")
        Try
            Dim encryptedData() As Byte = Encryption.EncryptData(Serialize(objectToSerialize))

            Dim filePath As String
            If String.IsNullOrEmpty(alternateFileName) Then
                filePath = Path.GetDirectoryName((New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)).LocalPath) & SerializedFileName
            Else
                filePath = alternateFileName
            End If

            Using fileWriter As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                fileWriter.Write(encryptedData, 0, encryptedData.Length)
            End Using
        Catch ex As Exception
            LfMessageBox.Show("Error serializing object to encrypted file.  " & ex.Message, "Error", LfMessageBoxConfiguration.Error)
        End Try
    End Sub
#End Region

#Region "Read Object from File"
    '*************************************************************************************
    '* This section contains methods that will de-serialize an object from a file
    '*************************************************************************************

    ''' <summary>
    ''' De-serializes an object of the given type from a file
    ''' </summary>
    ''' <returns>An object of the given type</returns>
    Public Shared Function ReadFromFile(Of T As New)(Optional ByVal alternateFileName As String = "", Optional ByVal enableUI As Boolean = False) As T
        Dim deserializedObj As New T()
        Try
            Dim filePath As String
            If String.IsNullOrEmpty(alternateFileName) Then
                filePath = Path.GetDirectoryName((New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)).LocalPath) & SerializedFileName
            Else
                filePath = alternateFileName
            End If

            If File.Exists(filePath) = True Then
                Using fileReader As New FileStream(filePath, FileMode.Open, FileAccess.Read)
                    Dim x As New XmlSerializer(GetType(T))
                    deserializedObj = CType(x.Deserialize(fileReader), T)
                    fileReader.Close()
                End Using
            End If
        Catch ex As Exception
            LfMessageBox.Show("Error deserializing object from file.  " & ex.Message, "Error", LfMessageBoxConfiguration.Error)
            deserializedObj = Nothing
        End Try

        Return deserializedObj
    End Function

    Public Shared Function ReadFromEncryptedFile(Of T As New)(Optional ByVal alternateFileName As String = "", Optional ByVal enableUI As Boolean = False) As T
        Dim deserializedObj As New T()
        Try
            Dim filePath As String
            If String.IsNullOrEmpty(alternateFileName) Then
                filePath = Path.GetDirectoryName((New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)).LocalPath) & SerializedFileName
            Else
                filePath = alternateFileName
            End If

            If File.Exists(filePath) = True Then
                Dim s As New XmlSerializer(GetType(T))

                Using fileReader As New FileStream(filePath, FileMode.Open, FileAccess.Read)
                    Dim dataBytes As Byte() = New Byte(CInt(fileReader.Length - 1)) {}
                    fileReader.Read(dataBytes, 0, dataBytes.Length)
                    deserializedObj = CType(s.Deserialize(New StringReader(Encryption.DecryptData(dataBytes))), T)
                End Using
            End If
        Catch ex As Exception
            LfMessageBox.Show("Error deserializing object from encrypted file.  " & ex.Message, "Error", LfMessageBoxConfiguration.Error)
            deserializedObj = Nothing
        End Try

        Return deserializedObj
    End Function
#End Region


End Class

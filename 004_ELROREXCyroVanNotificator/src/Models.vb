Imports System.Runtime.Serialization

''' <summary>
''' Update manifest data 
''' </summary>
<DataContract()>
Public Class UpdateData
    ''' <summary>
    ''' Name of an application
    ''' </summary>
    <DataMember()>
    Public v_name As String
    ''' <summary>
    ''' Current version of application
    ''' </summary>
    <DataMember()>
    Public v_version As String
    ''' <summary>
    ''' Flag that defines if this release is stable
    ''' </summary>
    <DataMember()>
    Public v_internal As Integer
    ''' <summary>
    ''' Executable that will be started
    ''' </summary>
    <DataMember()>
    Public v_executable As String
    ''' <summary>
    ''' List of files need to be downloaded with signatures
    ''' </summary>
    <DataMember()>
    Public v_files As List(Of DownloadFile)
    ''' <summary>
    ''' Last published on
    ''' </summary>
    <DataMember()>
    Public v_validate As String
End Class
''' <summary>
''' Definition of file to download
''' </summary>
<DataContract()>
Public Class DownloadFile
    ''' <summary>
    ''' Name of file
    ''' </summary>
    <DataMember()>
    Public v_filename As String
    ''' <summary>
    ''' Checksum of file (MD5)
    ''' </summary>
    <DataMember()>
    Public v_hash As String
    ''' <summary>
    ''' Size of file
    ''' </summary>
    <DataMember()>
    Public v_size As Integer
    ''' <summary>
    ''' Joins the fields with semicolons. For example, a file "a.dll" of 1024 bytes gives
    ''' "a.dll;", then the hash, then ";1024".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return v_filename & ";" & v_hash & ";" & v_size
    End Function
End Class

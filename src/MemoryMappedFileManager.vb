Imports System.IO.MemoryMappedFiles
Imports System.Security
Imports System.Security.AccessControl
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Manages named shared-memory maps that other processes can open by name. createMapping reuses a
''' map that already exists, and otherwise creates one with a rule giving Everyone full control and
''' an inheritable handle. overwriteMMF writes a string into an existing map through a stream and
''' pads it with null characters up to 32768 characters. The string must therefore be no longer than
''' that, and the map must be large enough to take the write. readMMF reads the whole view back and
''' strips those nulls. overwriteMMF returns the map still open for its caller, while readMMF
''' disposes its own.
''' </summary>
Public Class MemoryMappedFileManager
    Public Shared Function createMapping(ByVal name As String, ByVal size As Int32) As MemoryMappedFile
        Dim mmfs As New MemoryMappedFileSecurity()
        mmfs.AddAccessRule(New AccessRule(Of MemoryMappedFileRights)(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), _
        MemoryMappedFileRights.FullControl, Security.AccessControl.AccessControlType.Allow))
        Try
            Return MemoryMappedFile.OpenExisting(name)
        Catch ex As System.IO.FileNotFoundException

        End Try
        Return MemoryMappedFile.CreateNew(name, size, MemoryMappedFileAccess.ReadWrite, MemoryMappedFileOptions.None, mmfs, _
                                                                 HandleInheritability.Inheritable)


    End Function
    Public Shared Function overwriteMMF(ByVal MMFfilename As String, ByVal serialisedAppDetails As String) As MemoryMappedFile
        Dim mmf As MemoryMappedFile = MemoryMappedFile.OpenExisting(MMFfilename)
        Dim mms As MemoryMappedViewStream = mmf.CreateViewStream
        Dim padding As String = New String(vbNullChar, 32768 - serialisedAppDetails.Length)
        Dim sw As New StreamWriter(mms)
        sw.Write(serialisedAppDetails + padding)
        sw.Flush()
        sw.Dispose()
        Return mmf

    End Function
    Public Shared Function readMMF(ByVal MMFfilename As String) As String
        Dim mmf As MemoryMappedFile = MemoryMappedFile.OpenExisting(MMFfilename, MemoryMappedFileRights.ReadWrite, HandleInheritability.Inheritable)
        Dim mms As MemoryMappedViewStream = mmf.CreateViewStream
        Dim sr As StreamReader = New StreamReader(mms)
        Dim jsonMMFout As String = sr.ReadToEnd
        sr.Dispose()
        mmf.Dispose()
        Return Replace(jsonMMFout, vbNullChar, "")
    End Function

End Class

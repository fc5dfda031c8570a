' Loads two fixed-record glossary files from the application folder into one collection that maps
' each code to its description, and then answers lookups from it. The constructor checks that both
' files exist, then reads the first file and then the second. A code that is already present is
' skipped, so the first file's entry wins over a duplicate in the second. Errors do not reach the
' caller: the constructor stores the message and leaves the loaded flag false, and callers read
' these through LoadedOk and GetError.
Imports System.IO
Imports System.Runtime.InteropServices

<System.Security.Permissions.FileIOPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
Public Class CodeSource835
    'Code List structure, name, and database
    Public Shared GLOSSARY_FILES() As String = {"gkicsr.lantavia", "gkics.lantavia"}

    ''' <summary>
    ''' The three fixed-length fields add up to 735 (10 + 715 + 10), which is the record length
    ''' passed to FileOpen, so changing any width means changing that length too.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure CodeSourceEntryVB6
        <VBFixedString(10)> Dim Code As String
        <VBFixedString(715)> Dim Desc As String
        <VBFixedString(10)> Dim Reserved As String     'spare bytes
    End Structure
    Private m_835Codes As Collection
    Private m_bLoadedOk As Boolean
    Private m_sError As String

    Public Shared Function FileNames() As String
        Return GLOSSARY_FILES(0) & " and " & GLOSSARY_FILES(1)
    End Function

    Public Shared Function FilesExist() As Boolean
        ' ALMEDOR.APP_PATH is joined directly to the file name, so it must end with a path separator.
        Return (File.Exists(ALMEDOR.APP_PATH & GLOSSARY_FILES(0)) And File.Exists(ALMEDOR.APP_PATH & GLOSSARY_FILES(1)))
    End Function

    ''' <summary>
    ''' Reads records until EOF and adds each trimmed description under its trimmed, lowercased
    ''' code. When a writer is given, it also writes "code: description" lines, but only for codes
    ''' it actually adds. The file is closed in Finally even when a read fails.
    ''' </summary>
    Private Sub ReadCodeSourceFile(ByVal sFile As String, Optional ByVal swFile As StreamWriter = Nothing)
        Dim f As Integer
        f = FreeFile()
        Try
            'Open the file
            FileOpen(f, ALMEDOR.APP_PATH & sFile, OpenMode.Random, OpenAccess.Read, OpenShare.LockWrite, 735)
            'Loop Until End of VB6 file
            While Not (EOF(f))
                Dim recItem As CodeSourceEntryVB6
                'Temporary Record Variables
                FileGet(f, recItem)
                With recItem
                    'Find code in existing collection
                    If (Not m_835Codes.Contains(.Code.Trim.ToLower)) Then
                        'Add to collection
                        m_835Codes.Add(.Desc.Trim, .Code.Trim.ToLower)
                        If Not swFile Is Nothing Then ' exporting
                            swFile.WriteLine(.Code.Trim & ": " & .Desc.Trim)
                        End If
                    End If
                End With
            End While
        Catch ex As Exception
            Throw ex
        Finally
            FileClose(f)
        End Try
    End Sub

    Sub New()
        Dim swFile As StreamWriter = Nothing
        Try
            If Not FilesExist() Then
                Throw New Exception("One or both of the glossary files """ & Me.FileNames() & """ do not exist. They should be in """ & ALMEDOR.APP_PATH & ".""  The 835 glossary may not be available.")
            End If
            'Initialize
            m_835Codes = New Collection
            ' The flag turns true only after both files are read. If the second file fails, codes
            ' from the first stay in the collection, but LoadedOk reports false.
            m_bLoadedOk = False
            Me.ReadCodeSourceFile(GLOSSARY_FILES(0), swFile)
            Me.ReadCodeSourceFile(GLOSSARY_FILES(1), swFile)
            m_bLoadedOk = True

        Catch ex As Exception
            m_sError = ex.Message
            m_bLoadedOk = False
        Finally
            If Not swFile Is Nothing Then swFile.Flush()
            If Not swFile Is Nothing Then swFile.Close()
            swFile = Nothing
        End Try

    End Sub

    Public Function GetDescForCode(ByVal sCode As String) As String
        ' The collection is still Nothing when the existence check threw, so every lookup then
        ' returns an empty string.
        If (Not m_835Codes Is Nothing) Then
            ' The argument is lowercased to match the stored keys but is not trimmed, so a code
            ' with surrounding spaces finds nothing.
            If m_835Codes.Contains(sCode.ToLower) Then
                Return m_835Codes.Item(sCode.ToLower)
            End If
        End If
        Return ""
    End Function

    Public Function LoadedOk() As Boolean
        Return m_bLoadedOk
    End Function

    Public Function GetError() As String
        Return m_sError
    End Function
End Class

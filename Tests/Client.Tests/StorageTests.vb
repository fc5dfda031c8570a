Imports System.IO
Imports BradaRen.ClientC
Imports LANTAVIA
Imports Xunit

' 003 Storage as the client uses it (the account folders in the store the client names Shared).
Public Class StorageTests

    <Fact>
    Public Sub FilesAndFoldersInTheStoreAreCreatedListedCopiedMovedReadAndDeleted()
        Using sto As New Storage(Storage.StorageLocations.Shared)
            sto.DeleteDirectory("\StorageTest\")
            sto.CreateDirectory("\StorageTest\RECEIVED\")
            sto.CreateDirectory("\StorageTest\OLD\")
            Using swr As StreamWriter = sto.GetStreamWriter("\StorageTest\RECEIVED\one.txt")
                swr.Write("ICSS*report")
            End Using
            Assert.True(sto.DirectoryExists("\StorageTest\received\"))
            Assert.True(sto.FileExists("\StorageTest\RECEIVED\ONE.TXT"))
            Assert.Equal({"\StorageTest\OLD\", "\StorageTest\RECEIVED\"}, sto.GetDirectories("\StorageTest\"))

            sto.CopyFile("\StorageTest\RECEIVED\one.txt", "\StorageTest\OLD\one.txt")
            sto.MoveFile("\StorageTest\RECEIVED\one.txt", "\StorageTest\RECEIVED\two.txt")
            Assert.Equal({"\StorageTest\RECEIVED\two.txt"}, sto.GetFiles("\StorageTest\RECEIVED\"))
            Assert.Equal(2, sto.GetFiles("\StorageTest\", "*.txt", SearchOption.AllDirectories).Length)
            Using srd As StreamReader = sto.GetStreamReader("\StorageTest\OLD\one.txt")
                Assert.Equal("ICSS*report", srd.ReadToEnd())
            End Using

            ' Every download's name goes through this, and it reads the store's root folder.
            Assert.Equal("\StorageTest\OLD\one.txt", FileUtil.ShortenIsolatedStorageFileName("\StorageTest\OLD\one.txt", True))

            sto.DeleteFile("\StorageTest\OLD\one.txt")
            Assert.False(sto.FileExists("\StorageTest\OLD\one.txt"))
            sto.DeleteDirectory("\StorageTest\")
            Assert.False(sto.DirectoryExists("\StorageTest\"))
        End Using
    End Sub

End Class

' Generic XmlSerializer wrappers read or write a T on a stream the caller owns. The stream is not
' closed here, and any failure is thrown back to the caller.
Imports LANTAVIA.Storage
Imports System.IO.IsolatedStorage
Imports System.Xml.Serialization
Imports System.Xml


Public Class XML
	Public Shared Function DeSerializeXML(Of T)(stm As IO.Stream) As T
		Try
			Dim x As New XmlSerializer(GetType(T))

			Return CType(x.Deserialize(stm), T)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Shared Sub SerializeXML(Of T)(stm As IO.Stream, cls As T)
		Try
			Dim x As New XmlSerializer(GetType(T))

			x.Serialize(stm, cls)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
End Class

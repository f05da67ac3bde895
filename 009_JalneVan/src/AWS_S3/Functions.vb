Imports Amazon.S3
Imports Amazon.S3.Model
Imports System.IO
Imports JalneVan.Interfaces

Namespace AWS_S3
    Public Class Functions

        ''' <summary>
        ''' Puts the downloaded bytes on the passed object and returns how many there are, so the
        ''' caller gets both the data and its size. Any exception from the other overload reaches
        ''' the caller unchanged.
        ''' </summary>
        Public Shared Function S3GetBinaryData(ByVal binaryDataObject As IBinaryData, ByVal Key As String) As Long
            binaryDataObject.BinaryData = S3GetBinaryData(Key)
            Return binaryDataObject.BinaryData.Length
        End Function

        Public Shared Function S3GetBinaryData(ByVal Key As String) As Byte()

            ' The client is created without arguments, so credentials and region come from the
            ' SDK's default configuration. The Using block disposes the client on every exit,
            ' including the Return inside it.
            Using S3Client As New AmazonS3Client
                Try
                    Dim FilePathInfo As New S3PATHINFO(Key)
                    Dim Request As New Amazon.S3.Model.GetObjectRequest()
                    Request.BucketName = FilePathInfo.BucketName
                    Request.Key = FilePathInfo.Key
                    Using Response As Amazon.S3.Model.GetObjectResponse = S3Client.GetObject(Request)
                        Dim b(CType(Response.ContentLength, Int32)) As Byte
                        Using br As New BinaryReader(Response.ResponseStream)
                            ' The Long content length is converted to Int32, so an object larger
                            ' than Int32.MaxValue bytes fails with an OverflowException before any
                            ' bytes are read. ReadBytes stops at that count or at the end of the
                            ' stream, whichever comes first.
                            Return br.ReadBytes(CType(Response.ContentLength, Int32))
                        End Using
                    End Using
                Catch amazonS3Exception As AmazonS3Exception
                    ' Two credential error codes are mapped to one fixed message. Every other S3
                    ' error is rethrown as a plain Exception that carries the S3 message and the
                    ' full path. The same mapping is repeated in each method below.
                    If amazonS3Exception.ErrorCode IsNot Nothing AndAlso (amazonS3Exception.ErrorCode.Equals("InvalidAccessKeyId") OrElse amazonS3Exception.ErrorCode.Equals("InvalidSecurity")) Then
                        Throw New Exception("Please check the provided AWS Credentials.")
                    Else
                        Throw New Exception(String.Format("An error occurred with the message '{0}' when reading S3 object {1}", amazonS3Exception.Message, Key))
                    End If
                End Try
            End Using
        End Function

        ''' <summary>
        ''' The whole object is downloaded before this returns. The MemoryStream wraps that byte
        ''' array and starts at position 0.
        ''' </summary>
        Public Shared Function S3GetBinaryStream(ByVal Key As String) As System.IO.Stream
            Dim b As Byte() = S3GetBinaryData(Key)
            Return New MemoryStream(b)
        End Function

        ''' <summary>
        ''' With no access modifier this method is Public, like the others. The PutObjectRequest
        ''' only holds the bucket and key parsed from the path, and TransferUtility does the upload
        ''' from a stream over the bytes. A Nothing array throws from the MemoryStream constructor,
        ''' outside the S3 handler.
        ''' </summary>
        Shared Function S3SaveBinaryData(ByVal bytes As Byte(), ByVal Key As String) As Long
            Using S3Client As New AmazonS3Client
                Using s3TransferUtility As New Amazon.S3.Transfer.TransferUtility(S3Client)
                    Try
                        Dim FilePathInfo As New S3PATHINFO(Key)
                        Dim Request As New Amazon.S3.Model.PutObjectRequest()
                        Request.BucketName = FilePathInfo.BucketName
                        Request.Key = FilePathInfo.Key

                        Using ms As New MemoryStream(bytes)
                            s3TransferUtility.Upload(ms, Request.BucketName, Request.Key)

                            ' The length is returned only after Upload completes. Returning inside
                            ' the Using blocks still disposes the stream, the transfer utility and
                            ' the client.
                            Return bytes.Length
                        End Using

                    Catch amazonS3Exception As AmazonS3Exception
                        If amazonS3Exception.ErrorCode IsNot Nothing AndAlso (amazonS3Exception.ErrorCode.Equals("InvalidAccessKeyId") OrElse amazonS3Exception.ErrorCode.Equals("InvalidSecurity")) Then
                            Throw New Exception("Please check the provided AWS Credentials.")
                        Else
                            Throw New Exception(String.Format("An error occurred with the message '{0}' when saving S3 object {1}", amazonS3Exception.Message, Key))
                        End If
                    End Try

                End Using
            End Using
        End Function

        ''' <summary>
        ''' Deletes the object at the parsed bucket and key. The response is kept in a variable but
        ''' never read.
        ''' </summary>
        Public Shared Sub S3DeleteItem(ByVal Key As String)
            Using S3Client As New AmazonS3Client
                Try
                    Dim FilePathInfo As New S3PATHINFO(Key)
                    Dim Request As New Amazon.S3.Model.DeleteObjectRequest()
                    Request.BucketName = FilePathInfo.BucketName
                    Request.Key = FilePathInfo.Key

                    Dim Response As Amazon.S3.Model.DeleteObjectResponse = S3Client.DeleteObject(Request)

                Catch amazonS3Exception As AmazonS3Exception
                    If amazonS3Exception.ErrorCode IsNot Nothing AndAlso (amazonS3Exception.ErrorCode.Equals("InvalidAccessKeyId") OrElse amazonS3Exception.ErrorCode.Equals("InvalidSecurity")) Then
                        Throw New Exception("Please check the provided AWS Credentials.")
                    Else
                        Throw New Exception(String.Format("An error occurred with the message '{0}' when deleteing S3 object {1}", amazonS3Exception.Message, Key))
                    End If
                End Try
            End Using
        End Sub

        Public Shared Function S3Exists(ByVal Key As String) As Boolean
            ' A null or empty path gives False without contacting S3. A non-empty path that is
            ' malformed still throws from S3PATHINFO rather than returning False.
            If String.IsNullOrEmpty(Key) Then Return False
            Using S3Client As New AmazonS3Client
                Try
                    Dim FilePathInfo As New S3PATHINFO(Key)
                    ' S3FileInfo is given the client, bucket and key; its Exists property queries
                    ' S3 for the object.
                    Dim s3FileInfo As New Amazon.S3.IO.S3FileInfo(S3Client, FilePathInfo.BucketName, FilePathInfo.Key)
                    Return s3FileInfo.Exists

                Catch amazonS3Exception As AmazonS3Exception
                    If amazonS3Exception.ErrorCode IsNot Nothing AndAlso (amazonS3Exception.ErrorCode.Equals("InvalidAccessKeyId") OrElse amazonS3Exception.ErrorCode.Equals("InvalidSecurity")) Then
                        Throw New Exception("Please check the provided AWS Credentials.")
                    Else
                        Throw New Exception(String.Format("An error occurred with the message '{0}' when finding S3 object {1}", amazonS3Exception.Message, Key))
                    End If
                End Try
            End Using
        End Function


    End Class

End Namespace

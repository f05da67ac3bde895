Namespace AWS_S3
    ''' <summary>
    ''' Splits a full S3 path into the bucket name and the object key that the S3 calls need.
    ''' </summary>
    Public Class S3PATHINFO
        Public Property BucketName As String
        Public Property Key As String

        Public Sub New(ByVal FilePath As String)
            Dim S3PATHINFO As List(Of String) = S3Split(FilePath)

            ' The bucket is at index 2 because the "//" after "s3:" leaves an empty element at
            ' index 1.
            BucketName = S3PATHINFO(2)
            S3PATHINFO.RemoveAt(0)
            S3PATHINFO.RemoveAt(0)
            S3PATHINFO.RemoveAt(0)

            Key = String.Join("/", S3PATHINFO)
        End Sub

        Private Function S3Split(ByVal FileName As String) As List(Of String)
            Dim ParentPath As String = FileName.Replace("\", "/")
            If ParentPath.EndsWith("/") Then
                ParentPath = ParentPath.Substring(0, ParentPath.Length - 1)
            End If

            ' 0 is S3: last is filename, middle is folders
            Dim PathParts As New List(Of String)
            PathParts.AddRange(ParentPath.Split("/"c))

            ' The prefix check ignores case, but it must be the whole first segment, exactly
            ' "s3:".
            If Not PathParts(0).ToUpper = "S3:" Then
                Throw New Exception(String.Format("{0} is not a valid S3 path.", FileName))
            End If

            If PathParts.Count < 3 Then
                Throw New Exception(String.Format("S3 path too short: {0}.", FileName))
            End If

            If String.IsNullOrEmpty(PathParts(2)) Then
                Throw New Exception(String.Format("S3 bucket name blank: {0}.", FileName))
            End If
            ' Exactly three parts means the path names only a bucket, and that is rejected because
            ' a key is required.
            If PathParts.Count = 3 Then
                Throw New Exception(String.Format("S3 path doesn't have a filename: {0}.", FileName))
            End If
            Return PathParts
        End Function
    End Class
End Namespace

' Person parses one space-separated row into its own index, dad and mum, and collects distinct
' path strings. AddPath keeps the paths collection and the skeys string in step, and Clear resets
' both. AllPaths picks the stored paths whose last colon-separated part is the bracketed target
' and joins them with "#".
Option Strict On

Friend Class Person

#Region "Vars..."
    Private iMum As Integer
    Private iDad As Integer
    Private iMe As Integer
    Private paths As Collection
    ''' <summary>
    ''' The leading "#" lets the first path be matched as "#path#".
    ''' </summary>
    Dim skeys As String = "#"
#End Region


#Region "Properties..."
    Friend ReadOnly Property Mum() As Integer
        Get
            Mum = iMum
        End Get
    End Property

    Friend ReadOnly Property Dad() As Integer
        Get
            Dad = iDad
        End Get
    End Property

    Friend ReadOnly Property Index() As Integer
        Get
            Index = iMe
        End Get
    End Property

#End Region

#Region "Methods..."
    Public Sub New(ByVal row As String)
        Try
            Const bc As Char = " "c
            Dim aPerson() As String = row.Split(bc)

            ' At least three fields are needed, and extra fields are ignored. For example, "7 3 4"
            ' gives Index 7, Dad 3 and Mum 4. If parsing fails, paths stays Nothing.
            If aPerson.GetUpperBound(0) >= 2 Then
                iMe = CInt(aPerson(0))
                iDad = CInt(aPerson(1))
                iMum = CInt(aPerson(2))
                paths = New Collection
            End If
        Catch ex As Exception

        End Try
    End Sub

    Friend Sub AddPath(ByVal Path As String)

        ' Each stored path is wrapped in "#", which no path holds, in skeys, so matching
        ' "#path#" skips exact duplicates only, not the colon-joined tail of a longer path.
        If Me.skeys.IndexOf("#" & Path & "#") = -1 Then
            Me.paths.Add(Path)
            Me.skeys = Me.skeys & Path & "#"
        End If

    End Sub

    Friend ReadOnly Property PathCount() As Integer
        Get
            Return paths.Count
        End Get
    End Property

    Friend Sub Clear()
        paths = New Collection
        Me.skeys = "#"
    End Sub

    Friend Function AllPaths(ByVal PathsToo As String) As String

        Dim s As String
        Dim se As String = ""
        For Each s In Me.paths
            ' For "1:2:[5]" with PathsToo "5", the tail is "[5]", so it matches. A path with no
            ' colon is compared whole, because -1 + 1 gives 0.
            If s.Substring(s.LastIndexOf(":") + 1) = "[" & PathsToo & "]" Then
                se &= "#" & s
            End If
        Next

        If se = "" Then
            AllPaths = ""
        Else
            ' This drops the leading "#", so "a:[5]" and "b:[5]" return "a:[5]#b:[5]".
            AllPaths = se.Substring(1)
        End If

    End Function
#End Region

End Class

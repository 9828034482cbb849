' Keeps a TreeView and a key-to-node map in step. Each Add first stores the node under its key and
' then attaches it, either at the tree root or under the node already stored for a parent key.
' Parents must therefore be added before their children. A duplicate key makes the dictionary add
' throw before the tree changes.
Option Strict On
Option Explicit On 

Namespace JR.Extras
Public Class DictionaryTreeNodes
    Inherits System.Collections.DictionaryBase

    Private ReadOnly mParent As TreeView
    Public Sub New(ByVal parent As TreeView)
        MyBase.New()
        mParent = parent
    End Sub
    Default Public ReadOnly Property Item(ByVal Key As String) As TreeNode
        Get
            Try
                ' A missing key yields Nothing, and the Catch also turns a failing lookup into
                ' Nothing.
                Return CType(Dictionary.Item(Key), TreeNode)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub Add(ByVal Key As String, ByVal Node As TreeNode)
        Dictionary.Add(Key, Node)
        mParent.Nodes.Add(Node)
    End Sub
    Public Sub Add(ByVal Key As String, ByVal Node As TreeNode, ByVal Icono As Integer)
        Dictionary.Add(Key, Node)
        mParent.Nodes.Add(Node)
        Node.ImageIndex = Icono
    End Sub
    ''' <summary>
    ''' The parent key must already be present; otherwise Item gives Nothing and reading its Nodes
    ''' fails after the new key has been stored.
    ''' </summary>
    Public Sub Add(ByVal Key As String, ByVal Node As TreeNode, ByVal Padre As String)
        Dictionary.Add(Key, Node)
        Me.Item(Padre).Nodes.Add(Node)
    End Sub
    Public Sub Add(ByVal Key As String, ByVal Node As TreeNode, ByVal Padre As String, ByVal Icono As Integer)
        Dictionary.Add(Key, Node)
        Me.Item(Padre).Nodes.Add(Node)
        Node.ImageIndex = Icono

    End Sub
    ''' <summary>
    ''' Detaching a node also takes its subtree out of the tree, but the children's keys stay in the
    ''' dictionary.
    ''' </summary>
    Public Sub Remove(ByVal Key As String)
        CType(Dictionary(Key), TreeNode).Remove()
        Dictionary.Remove(Key)
    End Sub

End Class
End Namespace

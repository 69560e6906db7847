' A tree node with an ID, its child nodes, an expanded flag and extra data stored by key.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports SMS04.ApplicationAddIns

Public Interface ITreeNode
	ReadOnly Property ID() As String
	ReadOnly Property ChildNodes() As TreeNodes
	ReadOnly Property AdditionalData() As IDictionary(Of String, Object)
	Property IsExpanded() As Boolean
End Interface

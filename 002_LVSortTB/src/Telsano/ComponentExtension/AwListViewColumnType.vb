' Kinds of column data passed with each sort; unmatched names become Object.
Imports System

Namespace Telsano.ComponentExtension
Public Enum AwListViewColumnType
    [String]
    Numeric
    [DateTime]
    [Object]
End Enum
End Namespace

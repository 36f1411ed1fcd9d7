' Sort direction modes; FormMain creates its sorter with Toggle.
Imports System

Namespace Telsano.ComponentExtension
Public Enum AwListViewSortType
    Ascending
    Descending
    Toggle
    None
End Enum
End Namespace

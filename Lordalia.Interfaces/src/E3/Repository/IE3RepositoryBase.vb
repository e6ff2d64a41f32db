' Adds job-level work to the connection contract: checking, opening, saving and closing a project;
' reading and switching how getters handle options; highlighting items by one or many ids; and
' sorting arrays by several keys. The interface also requires IDisposable. OldBehaivior is zero,
' so it is the enum's default value.
Namespace E3.Repository
Public Enum GetterOptionHandlingMode As Integer
    OldBehaivior = 0
    OnlyActive = 1
    All = 2
End Enum
Public Interface IE3RepositoryBase
    Inherits IRepositoryBase, IDisposable

    Function IsProjectOpened() As Boolean
    Function GetProjectPath() As String
    Function GetProjectName() As String
    Function SaveJobAs(projectFilePath As String) As Boolean
    Function OpenSingleUser(projectFilePath As String) As Boolean
    Function OpenMultiuser(projectName As String) As Boolean
    Sub CloseProject()

    Function JobGetGetterOptionHandlingMode() As GetterOptionHandlingMode
    Function JobSetGetterOptionHandlingMode(mode As GetterOptionHandlingMode) As GetterOptionHandlingMode

    Sub Highlight(e3Id As Integer)
    Sub Highlight(e3Ids As IEnumerable(Of Integer))
    ''' <summary>
    ''' Takes keySelectors as a ParamArray, so callers can pass any number of keys, or none, after
    ''' the sorting order.
    ''' </summary>
    Function SortArrayWithTreeSort(Of T)(data As T(), sortingOrder As SortingOrder, ParamArray keySelectors As Func(Of T, Object)()) As IEnumerable(Of T)

End Interface
End Namespace

Imports System.CodeDom.Compiler
Imports System.Collections

Namespace Scripting.NET
    ''' <summary>
    ''' Provides a .NET complier functionality.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Class ScriptControl

#Region "Private Members"
        ' Source code language. Specifies the programming language of the source code.
        Private _language As String

        ' Specifies a collection of method parameters as STRING key-value pairs. 
        ' This property may be used to pass parameters to the executing source code.
        Private _methodParameters As Hashtable

        ' Collection of the assembly references.
        Private _assemblyReferences As ArrayList

        ' Complete path of the script file
        Private _scriptFullName As String

        ' Results from a compilation operation
        Private _compRes As CompilerResults
#End Region


#Region "Properties"
        ''' <summary>
        ''' Specifies a collection of method parameters as STRING key- value pairs. 
        ''' This property may be used to pass parameters to the executing source code.
        ''' </summary>
        Public ReadOnly Property MethodParameters() As Hashtable
            Get
                ' Returns the live table, so callers add parameters to it directly before Run.
                Return _methodParameters
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets programming language of the source code.
        ''' Default programming language is Visual Basic.
        ''' </summary>
        Public Property Language() As String
            Get
                Return _language
            End Get
            Set(ByVal value As String)
                ' Unknown language names are ignored and the previous language stays in effect.
                If CodeDomProvider.IsDefinedLanguage(value) Then
                    _language = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets complete path of the script file
        ''' </summary>
        Public Property ScriptFullName() As String
            Get
                Return _scriptFullName
            End Get
            Set(ByVal value As String)
                _scriptFullName = value
            End Set
        End Property

        ''' <summary>
        ''' Gets compiler errors collection
        ''' </summary>
        Public ReadOnly Property Errors() As CompilerErrorCollection
            Get
                ' This is Nothing until the first compilation attempt and again after Reset.
                If _compRes IsNot Nothing Then
                    Return _compRes.Errors
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region


#Region "Constructors"
        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' Initializations
            Reset()
        End Sub
#End Region


#Region "Methods"
        ''' <summary>
        ''' Adds the specified assembly reference to the collection.
        ''' </summary>
        ''' <param name="name">Assembly name</param>
        Public Sub AddAssemblyReference(ByVal name As String)
            ' Names are compared case-sensitively, so one assembly written in two casings is added
            ' twice.
            If Not _assemblyReferences.Contains(name) Then _assemblyReferences.Add(name)
        End Sub

        ''' <summary>
        ''' Compiles the script in the specified file and execute the specified procedure in the specified module
        ''' </summary>
        ''' <param name="moduleName">Module name</param>
        ''' <param name="methodName">Method name</param>
        ''' <param name="retObject">The return value of the script function.</param>
        ''' <returns>True, if success, otherwise False</returns>
        Public Function Run(ByVal moduleName As String, ByVal methodName As String, Optional ByRef retObject As Object = Nothing) As Boolean
            Try
                ' Cleared first so every failed path leaves retObject as Nothing rather than an
                ' earlier result.
                retObject = Nothing
                ' If script file exists, then
                If IO.File.Exists(_scriptFullName) Then
                    ' Compile
                    If CompileAssembly() Then
                        ' If compile success, then execute the method
                        Dim oModule As Type = _compRes.CompiledAssembly.GetType(moduleName)
                        ' GetType returns Nothing unless moduleName is the full type name
                        ' including its namespace.
                        If oModule Is Nothing Then
                            Return False
                        End If
                        ' An overloaded method name throws an ambiguity exception here, which the
                        ' Catch turns into False.
                        Dim mi As Reflection.MethodInfo = oModule.GetMethod(methodName)
                        If mi Is Nothing Then Return False
                        Dim mpArray(0) As Object
                        mpArray(0) = _methodParameters
                        ' The method must be Shared, since no instance is passed, and must take
                        ' exactly one parameter that receives the Hashtable. The table is passed
                        ' by reference, so the script can put results into it for the caller.
                        retObject = mi.Invoke(Nothing, mpArray)
                        Return True
                    End If
                End If
            Catch ex As Exception
                ' Missing members and exceptions raised inside the script all end here, and
                ' retObject then stays Nothing.
                Return False
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Resets the instance to its default configuration.
        ''' </summary>
        Public Sub Reset()
            ' New collections replace the old ones, so a table taken earlier from MethodParameters
            ' no longer reaches this instance.
            _language = "VisualBasic"   ' Default programming language is Visual Basic.
            _scriptFullName = ""
            ' Initialize an instance of a type used for passing parameters to and returning values from 
            ' the script's code.
            _methodParameters = New Hashtable
            ' Initialize an instance of a collection of assembly references.
            _assemblyReferences = New ArrayList
            _compRes = Nothing
        End Sub
#End Region


#Region "Private Methods"
        ''' <summary>
        ''' Compiles into the specified assembly
        ''' </summary>
        ''' <returns>Boolean value. True, if success, False otherwise</returns>
        Private Function CompileAssembly() As Boolean
            Dim compParams As New CompilerParameters
            Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider(_language)

            ' Standard DLLs
            compParams.ReferencedAssemblies.Add("mscorlib.dll")
            compParams.ReferencedAssemblies.Add("System.XML.dll")
            compParams.ReferencedAssemblies.Add("System.dll")
            compParams.ReferencedAssemblies.Add("System.Drawing.dll")
            compParams.ReferencedAssemblies.Add("System.Data.dll")

            ' Additional assemblies
            For Each ar As String In _assemblyReferences
                ' Skips references already in the standard list so none is passed twice.
                If Not compParams.ReferencedAssemblies.Contains(ar) Then
                    compParams.ReferencedAssemblies.Add(ar)
                End If
            Next

            compParams.TreatWarningsAsErrors = False

            ' Set import namespaces for VB.NET projects. /imports is an option of the VB compiler
            ' only; C# sources name their namespaces with using.
            If provider.GetType Is GetType(Microsoft.VisualBasic.VBCodeProvider) Then
                compParams.CompilerOptions = "/imports:System,System.Collections,System.Collections.Generic,System.Data,System.Diagnostics"
                compParams.CompilerOptions &= ",Microsoft.VisualBasic"
            End If

            ' Compile the source code
            _compRes = provider.CompileAssemblyFromFile(compParams, _scriptFullName)
            ' Run recompiles on every call, so Errors reflects only the latest attempt. Warnings
            ' also appear in Errors, but only errors make compilation fail.
            If _compRes.Errors.HasErrors Then
                Return False
            Else
                Return True
            End If
        End Function
#End Region

    End Class
End Namespace

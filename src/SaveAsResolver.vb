' Registers a SaveAs resolver that saves a Photoshop document through a late-bound SaveAs call.
' One action is added with four declared parameters: SaveIn, Options, AsCopy and ExtensionType.
' Execute picks a branch by how many arguments the script supplied and fills any missing ones with
' fixed values. Whichever branch runs, the document's own result is passed back so the script can
' keep using it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition
Imports System.Runtime.InteropServices

<Export(GetType(IElementResolver))> _
Public Class SaveAsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            Return "SaveAs"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Declared as SubjectType; Execute returns the previous result, which is the document
            ' itself.
            Return SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.saveas"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    '' resolver meta data
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "saveas"
        End Get
    End Property


    Protected Overrides Sub InitializeMetadata()
        ''''''''''''''''''''''''''''''''
        '' add action DocumentSaveAs
        Dim actionDocumentSaveas As New action_document_saveas(ResolverActionAttributes.None)
        ' Parameters are added in argument order. Execute reads param1 as the path, param2 as the
        ' options object, param3 as the copy flag and param4 as the last SaveAs argument.
        Dim parmFullName As New ElementResolverParameter("SaveIn", StringType.Id, False)
        actionDocumentSaveas.Add(parmFullName)
        Dim parmOptions As New ElementResolverParameter("Options", ObjectType.Id, False)
        actionDocumentSaveas.Add(parmOptions)
        Dim parmAsCopy As New ElementResolverParameter("AsCopy", ObjectType.Id, False)
        actionDocumentSaveas.Add(parmAsCopy)
        Dim parmExtensionType As New ElementResolverParameter("ExtensionType", ObjectType.Id, False)
        actionDocumentSaveas.Add(parmExtensionType)

        _actions.Add(actionDocumentSaveas)
    End Sub

    '' action definitions
    ''''''''''''''''''''''''''''''''
    '' DocumentSaveAs
    Public Class action_document_saveas
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, SubjectType.Id)
        End Sub

        '' need to override the can handle method
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean

            ' Only a document subject is accepted; SaveAs is not offered on layers or other types.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' Branches are tried from one argument upward. With one argument, PNG save options are
            ' created, the copy flag is True and 2 is passed as the last argument.
            If accessor.Has1Params Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)

                ' CreateObject throws if this ProgID is not registered on the machine, and in that
                ' case nothing is saved.
                Dim SaveOptions As Object = CreateObject("Photoshop.PNGSaveOptions")
                Dim prevObj As Object = accessor.prev.result.Obj
                prevObj.SaveAs(param1, SaveOptions, True, 2)

            ElseIf accessor.Has2Params Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                ' The options argument is left as an object; only text arguments go through
                ' UndoubleQuotes.
                Dim param2 As Object = accessor.param2
                If TypeOf param2 Is Result Then   ''' this object is wrapped into a Result object, need to extract the true value
                    param2 = DirectCast(param2, Result).AnyVal
                End If

                Dim prevObj As Object = accessor.prev.result.Obj
                ' With two arguments, the copy flag stays True and the last argument stays 2.
                prevObj.SaveAs(param1, param2, True, 2)
            ElseIf accessor.Has3Params Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As Object = accessor.param2
                If TypeOf param2 Is Result Then   ''' this object is wrapped into a Result object, need to extract the true value
                    param2 = DirectCast(param2, Result).AnyVal
                End If
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)

                Dim prevObj As Object = accessor.prev.result.Obj
                ' Boolean.Parse accepts only "True" or "False" in any letter case, with
                ' surrounding white space. Text such as "1" or "yes" throws FormatException.
                prevObj.SaveAs(param1, param2, Boolean.Parse(param3), 2)
            ElseIf accessor.Has4Params Then
                Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim param2 As Object = accessor.param2
                If TypeOf param2 Is Result Then   ''' this object is wrapped into a Result object, need to extract the true value
                    param2 = DirectCast(param2, Result).AnyVal
                End If
                Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
                Dim param4 As String = ScriptUtils.UndoubleQuotes(accessor.param4)

                Dim prevObj As Object = accessor.prev.result.Obj
                ' Integer.Parse of param4 uses the current culture and throws FormatException on
                ' non-numeric text such as "two".
                prevObj.SaveAs(param1, param2, Boolean.Parse(param3), Integer.Parse(param4))
            End If

            ' Reached after every branch, including when no argument count matched and nothing was
            ' saved; the accessor is then still marked resolved with the document as its value.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class

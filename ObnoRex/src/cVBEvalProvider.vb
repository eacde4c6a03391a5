'To use, do something like:
'    Dim oCompiler As New cVBEvalProvider
'    Dim ReturnObject as Object = oCompiler.Eval("return 1*4.5")

'    If oCompiler.CompilerErrors.Count = 0 Then
'        'ReturnObject should be a double containing 4.5
'    End If

Public Class cVBEvalProvider
    Private m_oCompilerErrors As New System.CodeDom.Compiler.CompilerErrorCollection
    Public Property CompilerErrors() As System.CodeDom.Compiler.CompilerErrorCollection
        Get
            Return Me.m_oCompilerErrors
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerErrorCollection)
            Me.m_oCompilerErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' Eval pastes vbCode in as the body of a generated EvaluateIt function, compiles it in memory,
    ''' then calls it with Regs and Params. So vbCode must be statements that end in a Return, such
    ''' as "Return 1*4.5".
    ''' </summary>
    Public Function Eval(ByVal vbCode As String, Optional Regs() As UShort = Nothing, Optional ByVal Params() As String = Nothing) As Object
        ' CompilerErrors is replaced only when a compile fails. A later successful call does not
        ' clear it, so its Count still shows the errors from the last failed compile.
        Dim c As System.CodeDom.Compiler.CompilerResults
        Dim objVBCP As New Microsoft.VisualBasic.VBCodeProvider
        Dim cpar As New System.CodeDom.Compiler.CompilerParameters
        Dim LocalAssembly As System.Reflection.Assembly
        Dim oRet As Object = Nothing
        Dim objRet As Object = Nothing
        Dim objMI As System.Reflection.MethodInfo = Nothing
        Dim objType As Type
        Dim sb As System.Text.StringBuilder

        Try
            cpar.ReferencedAssemblies.Add("system.dll")
            cpar.ReferencedAssemblies.Add("system.xml.dll")
            cpar.ReferencedAssemblies.Add("system.data.dll")
            cpar.ReferencedAssemblies.Add("Microsoft.VisualBasic.dll")
            ' The generated source has no entry point, so it must be built as a library.
            cpar.CompilerOptions = "/t:library"
            cpar.GenerateInMemory = True

            'Comment out the next line to cause the compiler to emit those pesky useless temp files
            cpar.TempFiles = New System.CodeDom.Compiler.TempFileCollection(Application.LocalUserAppDataPath, False)

            sb = New System.Text.StringBuilder("")
            sb.Append("Imports System" & vbCrLf)
            sb.Append("Imports System.Xml" & vbCrLf)
            sb.Append("Imports System.Data" & vbCrLf)
            sb.Append("Imports Microsoft.VisualBasic" & vbCrLf)
            ' The namespace and class written here must match the "dValuate.EvalRunTime" name
            ' passed to CreateInstance below.
            sb.Append("Namespace dValuate" & vbCrLf)
            sb.Append("Class EvalRunTime " & vbCrLf)
            sb.Append("Public Function EvaluateIt(Optional ByVal Regs As Object = Nothing, Optional Byval Params As Object = Nothing) As Object " & vbCrLf)
            sb.Append(vbCode & vbCrLf)
            sb.Append("End Function " & vbCrLf)
            sb.Append("End Class " & vbCrLf)
            sb.Append("End Namespace" & vbCrLf)

            Try
                ' Compile errors are stored in CompilerErrors and then thrown, so they reach the
                ' inner Catch the same way as failures during the call do.
                c = objVBCP.CompileAssemblyFromSource(cpar, New String() {sb.ToString})
                If c.Errors.Count <> 0 Then
                    Me.CompilerErrors = c.Errors
                    Throw New System.Exception("Compile Errors") 'will be captured here
                End If
                LocalAssembly = c.CompiledAssembly

                objRet = LocalAssembly.CreateInstance("dValuate.EvalRunTime")
                objType = objRet.GetType()
                objMI = objType.GetMethod("EvaluateIt")

                ' The array has two elements to match EvaluateIt's two optional parameters, and
                ' both arrive there typed as Object.
                Dim objInvokeParam(1) As Object
                objInvokeParam(0) = Regs
                objInvokeParam(1) = Params
                oRet = objMI.Invoke(objRet, objInvokeParam)
                ' A Nothing result becomes "", so on success the caller never gets Nothing back.
                If oRet Is Nothing Then
                    oRet = ""
                End If

                objVBCP.Dispose()
                objVBCP = Nothing
                c = Nothing
                LocalAssembly = Nothing
                objRet = Nothing
                objMI = Nothing
                objType = Nothing
                cpar = Nothing


                Return oRet
            Catch ex As Exception
                Dim TheRegs As String = ""
                If Regs IsNot Nothing Then
                    For i = 0 To Regs.Length - 1
                        TheRegs &= i.ToString & vbTab & Regs(i).ToString & vbCrLf
                    Next
                End If

                ' Exceptions thrown by the evaluated code arrive wrapped by MethodInfo.Invoke. If
                ' the user answers No, the method goes on to Return oRet, which is still Nothing
                ' when the failure came before Invoke returned.
                If MsgBox("Inner code compile error:" & vbCr & ex.Message & vbCr & vbCr & "Do you want to exit?", vbExclamation + vbYesNo, MYTITLE) = vbYes Then
                    DoExit(False, Nothing)
                End If
            End Try

        Catch ex2 As Exception
            ' This handles failures while setting up the compiler, before any compile happens.
            MsgBox("Outer code compile error:" & vbCr & ex2.Message)
            DoExit(False, Nothing)
        End Try
        Return oRet
    End Function

End Class

' Runs the menu action chosen by a key string taken from the base class: a structure check of the
' tables, an import, connection and count forms, an external audit program, and a user form
' limited by group and position. PerformOption trims and uppercases the key, then dispatches. Its
' Catch shows any error that escapes a branch, with the stack trace. CHKAUTO runs the same
' structure check as GLA but with no dialogs: it reports progress and errors through a named pipe,
' then ends the whole process.
Imports WeldaTor.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms
Imports System.IO.Pipes
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace Classes
    Public Class CLS_MenuOption : Inherits LORVAVEX.MINETRA.WinForms.Common.BaseMenuOptions
        Public ExistParam As Boolean = False

        Public Sub New(MenuOptionKeys As String)
            MyBase.New(MenuOptionKeys)
        End Sub
        Public Overrides Sub PerformOption()
            Try
                ' Trimming and uppercasing means " gla" and "GLA" pick the same branch.
                Select Case OptionKeys.Trim.ToUpper
                    Case "GLA"
                        'Verificación de estructura y existencia de tablas necesarias para el funcionamiento del esquema.
                        ' This shows only when the user confirmed and the check ran without throwing.
                        If ExecuteGuardataCHK() Then
                            MessageBox.Show("El CHK se ejecutó correctamente.")
                        End If

                    Case "GLB"
                        PerformImport()

                    Case "GLC"
                        Dim P As New Forms.FenreVikConnectionListForm
                        ' With no parameter list the flag is 0. With an empty list, or a first
                        ' value other than "0" or "1", the form keeps its own default.
                        If ParameterList Is Nothing Then
                            P.MultiEmpresa = 0
                        Else
                            If ParameterList.Count > 0 Then
                                If ParameterList(0) = "0" OrElse ParameterList(0) = "1" Then
                                    P.MultiEmpresa = CInt(ParameterList(0))
                                End If
                            End If
                        End If

                        P.ShowDialog()

                    Case "GLD"
                        Dim P As New ConteoDetalleForm
                        P.ShowDialog()

                    Case "GLE"
                        PerformComprobantesImportados()
                    Case "GLF"
                        ' A missing or non-numeric first parameter throws here, and the outer
                        ' Catch reports it.
                        Dim id As Integer = CInt(ParameterList(0))
                        PerforImport_FenreVik(id)
                    Case "GJI"
                        Dim Usr As LORVAVEX.PROCNASA.Classes.CLS_USUARIO = LORVAVEX.PROCNASA.[GLOBAL].gUsuario
                        Dim P As New Forms.FenreVik.xGDC420010
                        ' IdGrupo is set before the permission test, but it only matters when the
                        ' dialog opens.
                        P.IdGrupo = Usr.GroupId
                        ' Both ranges are inclusive. For example, GroupId 3 with Puesto 4 opens
                        ' the dialog, while GroupId 3 with Puesto 2, or GroupId 1, shows the
                        ' message instead.
                        If Usr.GroupId >= 2 And Usr.GroupId <= 5 And (Usr.Puesto >= 3 And Usr.Puesto <= 5) Then
                            P.ShowDialog()
                        Else
                            MessageBox.Show("El Usuario no posee permisos para agregar usuarios", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    Case "CHKAUTO"
                        ChkAuto()
                        Exit Sub
                    Case "TEST"
                        MessageBox.Show("Prueba MenuOption")
                    Case Else
                        MessageBox.Show("ValbeRio.exe Opción seleccionada no existe.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                End Select
            Catch ex As Exception
                MessageBox.Show("CheckAndPerformAppParams :" & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End Sub
        Public Sub PerformImport()
            Try
                Dim cls As New WeldaTor.BusinessLayer.CLS_Execute
                Dim path As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
                ' Any failure here is shown without a stack trace and is not passed on to
                ' PerformOption.
                cls.ExecuteOption("1", "LORVAVEX XXXX GLAB", path)

            Catch ex As Exception
                MessageBox.Show("CheckAndPerformAppParams :" & ex.Message)
            End Try
        End Sub
        Private Sub PerforImport_FenreVik(ByVal MultiEmpresa As Integer)
            Dim P As New Forms.FenreVikConnectionListForm
            P.m_MultiEmpresa = MultiEmpresa
            P.ShowDialog()
        End Sub
        Private Function ExecuteGuardataCHK() As Boolean
            ' Stays False when the user answers No, so GLA then shows no message.
            ExecuteGuardataCHK = False
            Dim FRM As LORVAVEX.MINETRA.WinForms.xFrmProgress = Nothing
            Try
                If MessageBox.Show("Con este proceso verificará la estructura de las tablas que usa el Módulo de ValbeRio. El proceso puede tardar un par de minutos. ¿Confirma que desea ejecutar el proceso de verificación de tablas?", "Pregunta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim C As New CLS_CHK_BAL

                    C.m_AssemblyName = "Guardata"
                    C.m_AssemblyDescription = ""
                    FRM = New LORVAVEX.MINETRA.WinForms.xFrmProgress(C.ProgressTable)
                    FRM.Show()

                    ' The completion message depends on a positive count, but the function reports
                    ' True either way once the check has run.
                    If C.ExecuteAssemblyBookStructure() > 0 Then
                        MessageBox.Show("Proceso terminado.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ExecuteGuardataCHK = True
                End If

            Catch ex As Exception
                ' Only the message is carried on, so PerformOption's handler shows the stack trace
                ' of this rethrow.
                Throw New Exception(ex.Message)
            Finally
                ' The progress form is disposed whether the check succeeds or throws.
                If FRM IsNot Nothing Then FRM.Dispose()
            End Try
        End Function

        Private Sub PerformComprobantesImportados()
            Dim procesoCmd As New Process
            procesoCmd.StartInfo.FileName = Application.StartupPath & "\\AuditaNETFenreVik.exe"
            ' The arguments are the quoted login, the quoted password, then the fixed words ANAB
            ' and 0.
            procesoCmd.StartInfo.Arguments = QuoteArgument(LORVAVEX.PROCNASA.[GLOBAL].gUsuario.Login) & " " &
                                                      QuoteArgument(LORVAVEX.PROCNASA.[GLOBAL].gUsuario.Password) & " ANAB 0"
            procesoCmd.StartInfo.WorkingDirectory = Environment.CurrentDirectory
            procesoCmd.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

            procesoCmd.Start()
            ' Blocks the calling thread until the external program exits.
            procesoCmd.WaitForExit()
        End Sub
        ''' <summary>
        ''' Wraps a value in double quotes so the Windows argument parser reads it back as one
        ''' argument. Nothing is treated as empty and becomes a bare pair of quotes.
        ''' </summary>
        Private Shared Function QuoteArgument(ByVal value As String) As String
            If value Is Nothing Then value = ""
            ' Doubles any backslashes just before a quote and escapes the quote. For example, a\"b
            ' becomes a\\\"b.
            Dim escaped As String = Regex.Replace(value, "(\\*)""", "$1$1\""")
            ' Doubles trailing backslashes so they do not escape the closing quote. For example,
            ' C:\dir\ becomes "C:\dir\\".
            escaped = Regex.Replace(escaped, "(\\+)$", "$1$1")
            Return """" & escaped & """"
        End Function
        Private Sub ChkAuto()
            Try
                ' The pipe must be created and connected before any SendMessage call, because
                ' SendMessage writes to it directly.
                namedPipeClientStream = New NamedPipeClientStream(Server)
                Dim C As New CLS_CHK_BAL
                C.m_AssemblyName = "Guardata"
                C.m_AssemblyDescription = ""
                ' Waits until a server with this pipe name is listening on the local machine.
                namedPipeClientStream.Connect()
                C.ExecuteAssemblyBookStructure()
                ProgressPercent(99)
                ' Gives the reader time to take the last message before the process ends.
                Thread.Sleep(1000)
            Catch ex As Exception
                SendMessage(String.Format("[ERROR]:{0}", ex.Message))
            Finally
                ' Ends the process with exit code 0 after both success and error, so control never
                ' returns to PerformOption.
                Environment.Exit(0)
            End Try
        End Sub

        ''' <summary>
        ''' Set only by ChkAuto and used by SendMessage.
        ''' </summary>
        Private namedPipeClientStream As NamedPipeClientStream
        Private Const Server As String = "ConnectionServer"
        Private Sub ProgressPercent(ByVal porcentaje As Integer)
            SendMessage("[PROGRESS]" & porcentaje.ToString)
        End Sub
        Private Sub SendMessage(ByVal Message As String)
            ' ASCII turns characters outside its range, such as accented letters, into '?'.
            ' Messages carry no separator, so back-to-back writes reach the reader as one byte
            ' stream.
            Dim buffer As Byte() = Encoding.ASCII.GetBytes(Message)
            namedPipeClientStream.Write(buffer, 0, buffer.Length)
        End Sub
    End Class
End Namespace

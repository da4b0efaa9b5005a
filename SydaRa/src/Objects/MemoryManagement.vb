Imports System.Runtime.InteropServices
Namespace Objects
    Public Class MemoryManagement

        ''' <summary>
        ''' This is a Win32 call. Passing -1 for both sizes asks Windows to trim the process working
        ''' set.
        ''' </summary>
        <DllImportAttribute("kernel32.dll", EntryPoint:="SetProcessWorkingSetSize", _
ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
 Private Shared Function SetProcessWorkingSetSize(ByVal process As IntPtr, _
 ByVal minimumWorkingSetSize As Int32, ByVal maximumWorkingSetSize As Int32) As Int32
        End Function

        Public Shared Sub FlushMemory()
            Try
                ' Collecting first and then waiting for finalizers frees managed objects before
                ' the trim, so the trim releases more pages.
                GC.Collect()
                GC.WaitForPendingFinalizers()
                ' The working-set call is only made on NT-based Windows.
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                End If
            Catch ex As Exception
                ' Failures are traced rather than rethrown, so a failed flush does not reach the
                ' caller.
                Trace.WriteLine("Could not flush memory: " + ex.Message, "error")
            End Try
        End Sub
    End Class
End Namespace

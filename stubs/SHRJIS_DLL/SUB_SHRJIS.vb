' Stand-in for SHRJIS_DLL.SUB_SHRJIS (an outside native library that converts the postal-code
' file ZIPAREA.csv, which can't be had). The program calls it with INIT, FIN and END after a
' master update and never checks its result: this stand-in only checks the call and answers
' through its return code and the output arguments.
Namespace SHRJIS_DLL

    Public Module SUB_SHRJIS

        ''' <returns>0 for a known call (INIT, FIN, END) whose data folder exists, else -1</returns>
        Public Function SUB_SHRJIS_SHR(data As String, syscd As String, cls As String, fname As String, ffile As String,
                                       strsub As String, lenstrsub As String, trncode As String, iomode As String,
                                       chrmode As String, ByRef rtncode As String, ByRef errcode As String,
                                       ByRef errinfo As String) As Long
            Dim known = New String() {"INIT", "FIN", "END"}.Contains(cls)
            Dim ok = known AndAlso IO.Directory.Exists(data.TrimEnd("\"c))
            rtncode = If(ok, "0", "-1")
            errcode = If(ok, String.Empty, "E01")
            errinfo = If(ok, String.Empty, If(known, "data folder not found: ", "unknown call: ") & If(known, data, cls))
            Return If(ok, 0, -1)
        End Function

    End Module

End Namespace

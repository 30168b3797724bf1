''' <summary>
''' Turns one DataRow into display-ready strings for one report line, with all fields filled by the
''' constructor. Blank source values become placeholders such as "ND" or "Nunca", coded flags become
''' labels, dates are shown as day-month-year, and the sum is kept both as a Double and as grouped
''' text.
''' </summary>
Public Class CLS_REPORT_ROW
    Public serial As String
    Public client As String
    Public createDate As String
    Public numStatus As String
    Public status As String
    Public numType As String
    Public numLibrary As String
    Public LicType As String
    Public expiryDate As String
    Public maxProjects As String
    Public maxUsers As String
    Public lastConnDate As String
    Public firstTime As String
    Public id As String
    ''' <summary>
    ''' Always overwritten by the constructor; a blank sum ends as "0.0", not this default.
    ''' </summary>
    Public amount As String = "0.00"
    Public dblAmount As Double = 0.0

    Public Sub New(row As DataRow)
        Me.id = row("ID").ToString.Trim
        Me.serial = row("SERIAL").ToString.Trim
        Me.client = row("NOMBRE").ToString.Trim
        ' Keeps only the first 10 characters, so "ABCDEFGHIJKL" becomes "ABCDEFGHIJ".
        If Me.client.Length > 10 Then Me.client = Me.client.Substring(0, 10)
        Me.createDate = Format(row("FHA_ALTA"), "dd-MM-yyyy")
        Me.numStatus = row("ESTATUS").ToString.Trim
        If Me.numStatus.Length = 0 Then
            Me.status = "ND"
        Else
            ' Any non-empty status other than "0" counts as suspended, e.g. "2" gives
            ' "Suspendida".
            If Me.numStatus = "0" Then
                Me.status = "Normal"
            Else
                Me.status = "Suspendida"
            End If
        End If
        Me.numType = row("TYPE").ToString.Trim
        If Me.numType.Length = 0 Then
            Me.LicType = "ND"
        Else
            If Me.numType = "0" Then
                Me.LicType = "Demo"
            Else
                Me.LicType = "Definitiva"
            End If
        End If
        Me.numLibrary = row("ES_BIBLIOTECA").ToString.Trim
        ' Appended after the type label, so type "0" with library flag "1" gives "Demo Bibl.".
        If Me.numLibrary = "1" Then
            Me.LicType += " Bibl."
        End If
        Me.expiryDate = row("FHA_CADUCIDAD").ToString.Trim
        If Me.expiryDate.Length > 0 Then
            ' If formatting throws, the "ND" placeholder is used instead.
            Try
                Me.expiryDate = Format(row("FHA_CADUCIDAD"), "dd-MM-yyyy")
            Catch ex As Exception
                Me.expiryDate = "ND"
            End Try
        Else
            Me.expiryDate = "ND"
        End If
        Me.maxProjects = row("MAX_PROYECTOS").ToString.Trim
        If Me.maxProjects.Length = 0 Then Me.maxProjects = "ND"
        Me.maxUsers = row("MAX_USUARIOS").ToString.Trim
        If Me.maxUsers.Length = 0 Then Me.maxUsers = "ND"
        Me.lastConnDate = row("FHA_VERIFICACION").ToString.Trim
        If Me.lastConnDate.Length > 0 Then
            Try
                Me.lastConnDate = Format(row("FHA_VERIFICACION"), "dd-MM-yyyy")
            Catch ex As Exception
                Me.lastConnDate = "Nunca"
            End Try
        Else
            Me.lastConnDate = "Nunca"
        End If
        Me.firstTime = row("INICIAL").ToString.Trim
        If Me.firstTime.Length = 0 Then
            Me.firstTime = "ND"
        Else
            ' Flag "1" shows as "NO"; any other non-empty value shows as "SI".
            If Me.firstTime = "1" Then
                Me.firstTime = "NO"
            Else
                Me.firstTime = "SI"
            End If
        End If

        Me.amount = row("SUMA1").ToString.Trim
        If Me.amount.Length = 0 Then
            Me.dblAmount = 0
            Me.amount = "0.0"
            ' Returning here skips the final formatting, so a blank sum keeps the text "0.0".
            Return
        Else
            ' Throws if the text is not numeric; nothing in this constructor catches it.
            Me.dblAmount = CType(row("SUMA1").ToString.Trim, Double)
        End If
        ' For example, 1234567.5 becomes "1,234,567.50", with separators from the current culture.
        Me.amount = Format(dblAmount, "###,###,##0.00")
    End Sub
End Class

' Lets the user pick files through open-file dialogs rooted in the "maschere" folder under PATH,
' then either loads a Bitmap, loads a DXF document, or copies a DXF into that folder. Each
' function builds, shows and disposes its own dialog, and the functions share no state except
' PATH. A cancelled dialog yields Nothing or False instead of an error.
Imports System.IO
Imports netDxf
Imports netDxf.IO

Module ModuloGestionFile
    'struttura che contiene le stringhe per i filtri nella scelta del file
    Public Structure filtri_file
        Public Const immgagini_jpg As String = "file images (*.jpg)|*.jpg"
        Public Const immgagini_bmp As String = "file images (*.bmp)|*.bmp"
        Public Const immgagini_png As String = "file images (*.png)|*.png"
        Public Const immgagini_dxf As String = "file mask (*.dxf)|*.dxf"
        Public Const immgagini_all As String = "All files (*.*)|*.*"
        End Structure
    ''' <summary>
    ''' Read once, when the module is first used, so a later change of working directory does not
    ''' move the masks folder these dialogs open in.
    ''' </summary>
    Public PATH As String = My.Computer.FileSystem.CurrentDirectory.ToString

    'funzione apri immagine
    Function apriImmagine(ByVal formati As Array) As Bitmap
        'estrazione dei dati necessari per la generazione del filtro
        Dim stringa_formati As Object
        ' Joins the caller's filter strings with "| ". For example, jpg and png give "file images
        ' (*.jpg)|*.jpg| file images (*.png)|*.png". At least one element is required, because
        ' formati(0) is read unconditionally.
        stringa_formati = formati(0)
        For i = 1 To formati.Length - 1
            stringa_formati = stringa_formati & "| " & formati(i)

        Next

        Dim loadImage As New OpenFileDialog()
        Try

            loadImage.InitialDirectory = PATH & "\maschere"
            loadImage.Filter = stringa_formati
            Dim image As Bitmap
            If loadImage.ShowDialog() = DialogResult.OK Then
                image = New Bitmap(loadImage.FileName)
                Return image
            Else
                Return Nothing
            End If
        Finally
            ' The Finally block disposes the dialog on every path, including when the Bitmap
            ' constructor throws on an unreadable file.
            If Not loadImage Is Nothing Then
                CType(loadImage, IDisposable).Dispose()
            End If
        End Try

    End Function
    Public Function apriDXF() As DxfDocument
        Using apri = New OpenFileDialog
            Dim maschera As New DxfDocument
            apri.InitialDirectory = PATH & "\maschere\"
            apri.Filter = filtri_file.immgagini_dxf
            If apri.ShowDialog = DialogResult.OK Then
                Try
                    ' Only an unsupported DXF version is caught and reported here; any other load
                    ' failure propagates to the caller.
                    maschera = DxfDocument.Load(apri.FileName)
                    Return maschera
                Catch ex As DxfVersionNotSupportedException
                    Dim result As MsgBoxResult
                    result = MsgBox("ATTENZIONE il file che si sta tentando di aprire non è un file dxf valido. Usare programmi compatibili tipo AutoCad", , "Errore Compatibilità")
                    Return Nothing
                End Try
            End If
            ' Reached only when the dialog is cancelled.
            Return Nothing
        End Using
    End Function

    Public Function ImportaDXF() As Boolean
        Using importa = New OpenFileDialog
            importa.InitialDirectory = PATH & "\maschere\"
            importa.Filter = "mask file (*.dxf)|*.dxf"
            If importa.ShowDialog = DialogResult.OK Then
                Dim result As MsgBoxResult
                result = MsgBox("importare " & importa.FileName & " nella directory " & importa.InitialDirectory & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Importa Maschera")
                If result = MsgBoxResult.Yes Then
                    Dim filename As String
                    filename = System.IO.Path.GetFileName(importa.FileName)
                    ' The destination is built by concatenation, which relies on the trailing
                    ' backslash set above. A mask of the same name is replaced; a file picked from
                    ' the masks folder itself cannot be copied onto itself, and that is reported.
                    Try
                        My.Computer.FileSystem.CopyFile(importa.FileName, importa.InitialDirectory & filename, True)
                    Catch ex As IOException
                        MsgBox(ex.Message, , "Importa Maschera")
                    End Try
                End If
                ' True means a file was picked, not that it was copied. A "No" answer or a
                ' reported copy error still returns True, and only cancelling the dialog returns
                ' False.
                Return True
            End If
            Return False
        End Using
    End Function
End Module

' Saves, loads and exports the assay data held in the shared tables HashAssay and
' HashAssayPropierties, and saves a chart control as an image. HashAssay maps each assay name to a
' Hashtable of sample name to an ArrayList of Sample objects, and HashAssayPropierties maps the
' same assay name to an AssayProperties holding its type. SaveAs writes every sample as a
' semicolon-separated row in a .dag file after a product line, a format marker line, a blank line
' and a header. Open reads that layout back, rebuilding both tables and the Form1 grid, and keeps
' the file name so a later SaveAs(True) can write to it without asking. exportToTxt writes a wider
' text report of the non-omitted Unknown samples.
Imports System.IO
Public Class FileManager

    Private _programName As String = Application.ProductName
    Private _programVersion As String = Application.ProductVersion
    ''' <summary>
    ''' Written as the second line of every .dag file by SaveAs; Open accepts data rows only after
    ''' it has read a line exactly equal to this value.
    ''' </summary>
    Private _fileManagerVersion As String = "24062012"
    Private _fileManagerVersion2 As String = "07082012"
    Private _fileName As String = ""
    Private _modificadoFile As Boolean = False

#Region "Properties"
    ''' <summary>
    ''' Set is Protected, so outside code can only read it; SaveAs and Open change _fileName
    ''' directly instead of going through the property.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Protected Set(ByVal value As String)
            _fileName = value
        End Set
    End Property

    ''' <summary>
    ''' Declared As String over a Boolean field, so Get returns the flag as text ("True" or "False")
    ''' and Set converts the incoming text back to Boolean; text that is not a Boolean literal
    ''' throws on assignment.
    ''' </summary>
    Public Property ModificadoFile() As String
        Get
            Return _modificadoFile
        End Get
        Protected Set(ByVal value As String)
            _modificadoFile = value
        End Set
    End Property
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Asks for a .txt path and writes a header plus one row per sample that is not omitted and has
    ''' Type "Unknown", including the computed quantity and normalization columns that SaveAs does
    ''' not store. Cancelling the dialog writes nothing.
    ''' </summary>
    Public Sub exportToTxt()
        Dim aDialog As New SaveFileDialog
        aDialog.Filter = "TXT (*.txt)|*.txt"
        aDialog.FilterIndex = 1
        If (aDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim fileid As Integer
            ' FreeFile returns a file number not currently in use; the same number must be passed
            ' to every FileOpen, PrintLine and FileClose call below.
            fileid = FreeFile()
            Try
                FileOpen(fileid, aDialog.FileName, OpenMode.Output)
                ' First line is product name and version, second the 14-column header; each row
                ' below writes the same 14 fields in that order.
                PrintLine(fileid, Application.ProductName & " " & Application.ProductVersion)
                PrintLine(fileid, "ID;ASSAY;ASSAYTYPE;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;QUANTITY AVERAGE;QUANTITY STDDEV;" & _
                          "AVG Q. S.CONTROL;NORM.Q.;STDDEV NORM.Q.;OMIT")
                ' If HashAssay is Nothing the file holds only the two header lines.
                If IsNothing(HashAssay) = False Then
                    ' Hashtable key order is not defined, so assays come out in no particular
                    ' order.
                    For Each key As Object In HashAssay.Keys
                        Dim collectionSample As Object = HashAssay(key)
                        ' Runs once per assay, before any of that assay's samples are printed, so
                        ' every Sample value read below is taken after this call.
                        Call updateCurrentAssayValues(key)
                        Dim assayproperty As AssayProperties = HashAssayPropierties(key)
                        For Each key2 As Object In collectionSample.keys
                            Dim sampleData As Object = collectionSample.item(key2)
                            For Each theSample As Sample In sampleData
                                ' Because omitted rows are filtered out here, the OMIT column of
                                ' this report always reads False.
                                If theSample.Omit = False And theSample.Type = "Unknown" Then
                                    PrintLine(fileid, theSample.Id & ";" & key & ";" & _
                                              assayproperty.type & ";" & key2 & ";" & theSample.Ct & ";" & theSample.Average & ";" & theSample.Type & ";" & _
                                              theSample.Quantity & ";" & theSample.AverageQuantity & ";" & _
                                              theSample.QuantityStddev & ";" & theSample.AritmeticalAverageCtSelectedControl & ";" & theSample.NormalizedQuantity & ";" & theSample.NormalizedQuantityStddev & ";" & _
                                              theSample.Omit)

                                End If
                            Next
                        Next

                    Next

                End If
            Catch
                ' Any exception while opening or writing lands here; Finally still closes the file
                ' number.
                MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                MsgBox("File is empty!")
            Finally
                FileClose(fileid)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' issaveas is converted to Boolean. When it is True and a file name is already known, the data
    ''' is written there without a dialog; otherwise a save dialog picks the name, and cancelling it
    ''' writes nothing. The function returns True in every case, so the result cannot tell success
    ''' from failure.
    ''' </summary>
    Public Function SaveAs(ByVal issaveas) As Object
        Dim aFileDialog As New SaveFileDialog
        Dim issaveasbool As Boolean = issaveas
        Dim weHaveTheFileName As Boolean = False
        aFileDialog.Filter = "Data Analysis Gene Expression (*.dag)|*.dag"
        aFileDialog.FilterIndex = 1
        ' Example: after Open has set _fileName, SaveAs(True) overwrites that file silently, while
        ' SaveAs(False) always shows the dialog and then remembers the chosen name.
        If _fileName <> "" And issaveasbool = True Then
            weHaveTheFileName = True
        Else
            If aFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                _fileName = aFileDialog.FileName
                weHaveTheFileName = True
            End If
        End If

        If weHaveTheFileName Then
            Dim fileid As Integer
            fileid = FreeFile()
            Try
                ' OpenMode.Output creates the file or truncates an existing one, so a write that
                ' fails midway leaves only the rows printed so far.
                FileOpen(fileid, _fileName, OpenMode.Output, OpenAccess.Write)
                PrintLine(fileid, Application.ProductName & " " & Application.ProductVersion)
                PrintLine(fileid, _fileManagerVersion)
                ' The blank line sits between the marker and the header; Open ignores it because
                ' no header has been seen yet.
                PrintLine(fileid)
                ' Open detects this header with Contains on shorter prefixes, so the trailing
                ' GROUP column still matches its first pattern.
                PrintLine(fileid, "ID;ASSAY;ASSAYTYPE;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT;FILEIMPORTED;GROUP")
                If IsNothing(HashAssay) = False Then
                    For Each key As Object In HashAssay.Keys
                        Dim collectionSample As Object = HashAssay(key)
                        Dim assayproperty As AssayProperties = HashAssayPropierties(key)
                        For Each key2 As Object In collectionSample.keys
                            Dim sampleData As Object = collectionSample.item(key2)
                            For Each theSample As Sample In sampleData
                                Dim ctstring As String = theSample.Ct
                                ' A stored Ct of 999 marks an undetermined value and is written as
                                ' the word "Undetermined"; Open turns that word back into 999.
                                If CDbl(ctstring) = 999 Then
                                    ctstring = "Undetermined"
                                End If
                                ' The first field is always written as 1; Open ignores field 0 and
                                ' gives each loaded sample a fresh id from global_codigoid.
                                PrintLine(fileid, "1;" & key & ";" & _
                                           assayproperty.type & ";" & key2 & ";" & ctstring & ";" & _
                                           theSample.Average & ";" & theSample.Type & ";" & theSample.Quantity & ";" & theSample.Omit & ";" & theSample.FileImported & ";" & theSample.group)
                            Next
                        Next
                    Next
                End If
                ' The success message is reached only if every row was written; any exception
                ' skips it and goes to Catch.
                MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                MsgBox("The file has been saved correctly!")
            Catch
                MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                MsgBox("File is locked by another application...")
            Finally
                FileClose(fileid)
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads a .dag file chosen by the user into HashAssay, HashAssayPropierties and Form1.tbData.
    ''' Lines are skipped until a recognised header appears; each later line is one sample row,
    ''' split on ";", and is added to an existing assay or creates a new one. Returns True whatever
    ''' happens.
    ''' </summary>
    Public Function Open(ByVal formulario As Windows.Forms.Form) As Object
        Dim aFileDialog As New OpenFileDialog
        Dim collectionsample As New Hashtable
        Dim filemanagerfile As Boolean = False
        Dim replaceWith As String
        Dim Replace As String
        Dim theGroup As String
        aFileDialog.Filter = "Data Analysis Gene Expression (*.dag)|*.dag"
        aFileDialog.FilterIndex = 1
        If aFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fileid As Integer
            fileid = FreeFile()
            Try
                'Update the interface by default!!
                Form1.initInterface()
                FileOpen(fileid, aFileDialog.FileName, OpenMode.Input)
                'Read file!!
                Dim assayName As String
                Dim linea As String
                Dim numbercycles As String
                Dim typeexperim As String
                Dim quantity As String
                Dim newline As Boolean
                Dim v As String
                Dim thesamplename As String
                ' Lines before the header (product line, marker, blank line) reach neither branch
                ' below; only the marker check affects them.
                While Not EOF(fileid)
                    linea = LineInput(fileid)
                    ' Once the marker is seen the flag stays True for the rest of the file.
                    If linea = _fileManagerVersion Then
                        'For Version 24062012
                        filemanagerfile = True
                    End If
                    Dim contents As String() = linea.Split(";")
                    ' Accepts three header layouts; after any of them every following line is
                    ' treated as a data row.
                    If linea.Contains("ID;ASSAY;ASSAYTYPE;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT;FILEIMPORTED") Or _
                        linea.Contains("ID;ASSAY;ASSAYTYPE;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT") Or _
                        linea.Contains("ID;ASSAY;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT") Then
                        newline = True
                    ElseIf newline Then
                        ' Without the marker line, the first data row shows the message and Exit
                        ' Try leaves the Try block, skipping the sort, title and _fileName update;
                        ' Finally still runs.
                        If filemanagerfile Then
                            ' Field 1 is the assay name; a name already in HashAssay adds the
                            ' sample to that assay, an unknown name creates the assay below.
                            assayName = contents(1)
                            If HashAssay.ContainsKey(assayName) Then
                                Dim hashsamples As New ArrayList()
                                Dim theSample As New Sample
                                collectionsample = HashAssay(assayName)
                                ' Field i exists only when Length >= i + 1; missing trailing
                                ' fields default to "" or False. Example: an 8-field row gets omit
                                ' False, fileimported "" and group "".
                                If contents.Length >= 4 Then
                                    thesamplename = contents(3)
                                Else
                                    thesamplename = ""
                                End If
                                If contents.Length >= 5 Then
                                    v = contents(4)
                                Else
                                    v = ""
                                End If
                                If contents.Length >= 6 Then
                                    numbercycles = contents(5)
                                Else
                                    numbercycles = ""
                                End If
                                If contents.Length >= 7 Then
                                    typeexperim = contents(6)
                                Else
                                    typeexperim = ""
                                End If
                                If contents.Length >= 8 Then
                                    quantity = contents(7)
                                Else
                                    quantity = ""
                                End If
                                Dim omit As Boolean
                                If contents.Length >= 9 Then
                                    ' The text is converted to Boolean; "True" and "False" work,
                                    ' any other text throws and ends the read in Catch.
                                    omit = contents(8)
                                Else
                                    omit = False
                                End If
                                Dim fileimported As String
                                If contents.Length >= 10 Then
                                    fileimported = contents(9)
                                Else
                                    fileimported = ""
                                End If
                                If contents.Length >= 11 Then
                                    theGroup = contents(10)
                                Else
                                    theGroup = ""
                                End If
                                If v = "Undetermined" Then
                                    v = "999"
                                End If
                                Replace = ""
                                replaceWith = ""
                                ' Swaps the decimal separator to suit the delimiter setting.
                                ' Example: with "English" the Ct "23,5" becomes "23.5"; with
                                ' "Other" "23.5" becomes "23,5". If the setting contains both
                                ' words, English wins because it is checked second.
                                If My.Settings.general_delimeter.Contains("Other") Then
                                    Replace = "."
                                    replaceWith = ","
                                End If
                                If My.Settings.general_delimeter.Contains("English") Then
                                    Replace = ","
                                    replaceWith = "."
                                End If
                                If Replace <> "" Then
                                    v = v.Replace(Replace, replaceWith)
                                    numbercycles = numbercycles.Replace(Replace, replaceWith)
                                    quantity = quantity.Replace(Replace, replaceWith)
                                End If
                                ' Under a sample name already present, an undetermined Ct (999) is
                                ' dropped. Under a new name, or as the first sample of a new
                                ' assay, it is kept, omitted.
                                If collectionsample.ContainsKey(thesamplename) Then
                                    hashsamples = collectionsample(thesamplename)
                                    'We include only determinated values!!
                                    If v = "999" Then
                                    Else
                                        'The sample has been added to the hashmap!!
                                        global_codigoid += 1
                                        ' Ids come from the shared counter global_codigoid,
                                        ' incremented once per added sample, so they stay unique
                                        ' across all assays in the session.
                                        theSample.AddData(global_codigoid, v, numbercycles, typeexperim, quantity, omit, fileimported, theGroup)
                                        hashsamples.Add(theSample)
                                        'Calculate average of selected samples!!
                                        Dim average As Double = 0
                                        For Each item As Sample In hashsamples
                                            average += item.Ct
                                        Next
                                        average = average / hashsamples.Count
                                        For Each item As Sample In hashsamples
                                            item.Average = average
                                        Next
                                    End If
                                Else
                                    global_codigoid += 1
                                    ' A new sample is stored as omitted when its row says so or
                                    ' when its Ct is 999.
                                    theSample.AddData(global_codigoid, v, numbercycles, typeexperim, quantity, omit Or v = "999", fileimported, theGroup)
                                    hashsamples.Add(theSample)
                                    collectionsample.Add(thesamplename, hashsamples)
                                End If
                            Else
                                'New assay and new sample are created (This is not repeated assay** anymore)
                                Dim hashProperties As AssayProperties
                                Dim typeexp As String
                                Dim cts As New Hashtable
                                Dim hashsamples As New ArrayList()
                                Dim theSample As New Sample
                                ' Field 2 is the assay type, stored in AssayProperties and shown
                                ' in the grid.
                                typeexp = contents(2)
                                If contents.Length >= 4 Then
                                    thesamplename = contents(3)
                                Else
                                    thesamplename = ""
                                End If
                                If contents.Length >= 5 Then
                                    v = contents(4)
                                Else
                                    v = ""
                                End If
                                If contents.Length >= 6 Then
                                    numbercycles = contents(5)
                                Else
                                    numbercycles = ""
                                End If
                                If contents.Length >= 7 Then
                                    typeexperim = contents(6)
                                Else
                                    typeexperim = ""
                                End If
                                If contents.Length >= 8 Then
                                    quantity = contents(7)
                                Else
                                    quantity = ""
                                End If
                                Dim omit As Boolean
                                If contents.Length >= 9 Then
                                    omit = contents(8)
                                Else
                                    omit = False
                                End If
                                Dim fileimported As String
                                If contents.Length >= 10 Then
                                    fileimported = contents(9)
                                Else
                                    fileimported = ""
                                End If
                                If contents.Length >= 11 Then
                                    theGroup = contents(10)
                                Else
                                    theGroup = ""
                                End If
                                Dim replace1 As String = ""
                                Dim replace2 As String = ""
                                If My.Settings.general_delimeter.Contains("Other") Then
                                    replace1 = "."
                                    replace2 = ","
                                End If
                                If My.Settings.general_delimeter.Contains("English") Then
                                    replace1 = ","
                                    replace2 = "."
                                End If
                                If replace1 <> "" Then
                                    v = v.Replace(replace1, replace2)
                                    numbercycles = numbercycles.Replace(replace1, replace2)
                                    quantity = quantity.Replace(replace1, replace2)
                                End If
                                global_codigoid += 1
                                If v = "Undetermined" Then
                                    ' Assigning 999 to the String gives "999", so the omit test
                                    ' below matches it.
                                    v = 999
                                End If
                                'the code id is created automatically, it cant be geted from the file!! 
                                theSample.AddData(global_codigoid, v, numbercycles, typeexperim, CDbl(quantity), omit Or v = "999", fileimported, theGroup)
                                hashsamples.Add(theSample)
                                cts.Add(thesamplename, hashsamples)
                                ' Both tables are keyed by the same assay name; this branch runs
                                ' only when HashAssay lacked it, so each Add meets a new key.
                                HashAssay.Add(assayName, cts)
                                hashProperties = New AssayProperties
                                hashProperties.type = typeexp
                                HashAssayPropierties.Add(assayName, hashProperties)
                                'Add to dataview!!
                                Form1.tbData.Rows.Add(assayName, typeexp)
                            End If
                        Else
                            MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                            MsgBox("File is corrupted or invalid version!")
                            Exit Try
                        End If

                    End If
                End While
                ' Runs once after all rows are loaded, before the grid is sorted and the assay box
                ' is filled.
                updateSelectedControls()
                ' Sorts by the assay-name column, so grid order does not depend on file or
                ' Hashtable order.
                Form1.tbData.Sort(Form1.tbData.Columns(Form1.posColumnaAssayName), System.ComponentModel.ListSortDirection.Ascending)
                'At beginning second control icon must be disabled
                Form1.loadBoxAssay()
                Form1.Text = My.Application.Info.ProductName & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - " & Path.GetFileName(aFileDialog.FileName)
                ' The name is kept only after a complete read; a failed or rejected file leaves
                ' the previous _fileName for SaveAs.
                _fileName = aFileDialog.FileName
            Catch ex As Exception
                ' Rows added before the exception stay in HashAssay and the grid.
                MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                MsgBox("File is locked by another application...")
            Finally
                FileClose(fileid)
                ' Runs on every outcome once a file was chosen, including a rejected or failed
                ' read.
                Call updateAll(formulario)
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the control as an image only when it is a Chart; for any other control nothing happens
    ''' and no dialog is shown.
    ''' </summary>
    Public Sub ControlBmpToFile(ByVal controldat As Control)
        Dim savefile As New SaveFileDialog
        savefile.Filter = "Image Files(*.jpg; *.jpeg; *.gif; *.bmp)|*.jpg; *.jpeg; *.gif; *.bmp|" & _
          "Bitmap Images (*.bmp)|*.bmp|JPEG Images (*.jpg, *.jpeg)|*.jpg;*.jpeg|PNG Images (*.png)|*.png|" & "GIF Images (*.gif)|*.gif"
        savefile.FilterIndex = 1
        ' When the user types no extension, the dialog appends the first extension of the selected
        ' filter, .jpg for the combined filter.
        savefile.AddExtension = True
        If TypeOf controldat Is DataVisualization.Charting.Chart Then
            ' Chart is a control in the Windows form    
            Dim chart1 As DataVisualization.Charting.Chart = TryCast(controldat, DataVisualization.Charting.Chart)

            If savefile.ShowDialog() = DialogResult.OK AndAlso savefile.FileName <> String.Empty Then
                ' Save image to file, and set one of the chart image formats        
                ' Use ChartImageFormat.Bmp for BMP format        
                ' Use ChartImageFormat.Jpeg for JPEG format

                Select Case savefile.FilterIndex
                    Case 2 'BMP
                        chart1.SaveImage(savefile.FileName, DataVisualization.Charting.ChartImageFormat.Bmp)
                        Exit Select
                    Case 3 'JPEG
                        chart1.SaveImage(savefile.FileName, DataVisualization.Charting.ChartImageFormat.Jpeg)
                        Exit Select
                    Case 4 'PNG
                        chart1.SaveImage(savefile.FileName, DataVisualization.Charting.ChartImageFormat.Png)
                        Exit Select
                    Case 5 'GIF
                        chart1.SaveImage(savefile.FileName, DataVisualization.Charting.ChartImageFormat.Gif)
                        Exit Select
                    ' FilterIndex is 1-based; index 1, the combined Image Files filter, lands here
                    ' and always writes JPEG data, whatever extension the name has.
                    Case Else
                        chart1.SaveImage(savefile.FileName, DataVisualization.Charting.ChartImageFormat.Jpeg)
                        Exit Select
                End Select
            End If
        End If
    End Sub
#End Region
End Class

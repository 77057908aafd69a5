''' <summary>
''' Shows, for one chosen assay, the mean, standard deviation and coefficient of variation of Ct
''' values for each sample across imported files. The shared HashAssay table maps each assay name to
''' a table of sample names, and each sample name maps to a list of Sample objects. On load,
''' initCboList offers an assay only if at least one of its samples has non-omitted Unknown wells
''' from two or more distinct files and a positive mean Ct. Selecting an assay applies the same
''' filter again to fill tblCV.
''' </summary>
Public Class FormCVGene
    Inherits System.Windows.Forms.Form
    Dim lista As Hashtable = New Hashtable
#Region "Function"
  
    Private Sub initCboList()
        For Each Nom In HashAssay.Keys
            Dim tab As Hashtable = CType(HashAssay.Item(Nom), Hashtable)
            Dim found As Boolean = False
            For Each samplename As String In tab.Keys
                Dim listCT As New ArrayList
                Dim tabSample As ArrayList = tab.Item(samplename)
                Dim testfile As New ArrayList
                For Each mysample As Sample In tabSample
                    If mysample.Type = "Unknown" And mysample.Omit = False Then
                        If Not testfile.Contains(mysample.FileImported) Then testfile.Add(mysample.FileImported)
                    End If
                Next
                ' Samples whose usable wells come from fewer than two distinct files are skipped.
                ' For example, three wells that all come from one file give a count of 1.
                If testfile.Count < 2 Then
                    Continue For
                End If

                For Each mysample As Sample In tabSample
                    If mysample.Type = "Unknown" And mysample.Omit = False Then listCT.Add(mysample.Ct)
                Next
                Dim SD = getStddev(listCT)
                Dim media = getMedia(listCT)
                ' The assay is listed once any sample passes. A mean of zero or less never counts,
                ' which matches the rule the grid uses before dividing by the mean.
                If media > 0 Then found = True
            Next
            If found Then cbo_assay.Items.Add(Nom)
        Next
    End Sub
#End Region
#Region "Event"
    Private Sub FormCVGene_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tblCV.Rows.Clear()
        ' Clearing first keeps a reload from duplicating entries; the blank entry must be added
        ' before the assays so it stays at index 0.
        cbo_assay.Items.Clear()
        cbo_assay.Items.Add("")
        cbo_assay.SelectedItem = ""
        Call initCboList()
    End Sub

    Private Sub cbo_assay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_assay.SelectedIndexChanged

    End Sub
    Private Sub cbo_assay_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_assay.SelectedValueChanged
        ' Index 0 is the blank entry added at load; it stays first under Sorted because an empty
        ' string sorts before any assay name. Choosing it leaves the grid empty.
        tblCV.Rows.Clear()
        If cbo_assay.SelectedIndex = 0 Then Exit Sub
        Dim assayName As String = cbo_assay.SelectedItem.ToString
        Dim tabAssay As Hashtable = HashAssay.Item(assayName)
        For Each samplename As String In tabAssay.Keys
            Dim listCT As New ArrayList
            Dim tabSample As ArrayList = tabAssay.Item(samplename)
            Dim testfile As New ArrayList
            For Each mysample As Sample In tabSample
                If mysample.Type = "Unknown" And mysample.Omit = False Then
                    If Not testfile.Contains(mysample.FileImported) Then testfile.Add(mysample.FileImported)
                End If
            Next
            If testfile.Count < 2 Then
                Continue For
            End If


            For Each mysample As Sample In tabSample
                If mysample.Type = "Unknown" And mysample.Omit = False Then
                    listCT.Add(mysample.Ct)
                End If
            Next
            Dim SD = getStddev(listCT)
            Dim media = getMedia(listCT)
            If media > 0 Then
                ' The CV is a percentage of the mean. For example, a mean of 25 and an SD of 0.5
                ' give 2.
                Dim cv = (SD / media) * 100
                tblCV.Rows.Add(samplename, media, SD, cv)
            End If
        Next
        ' Rows arrive in Hashtable key order, which is unspecified, so they are sorted by sample
        ' name.
        tblCV.Sort(tblCV.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

    End Sub

#End Region

End Class

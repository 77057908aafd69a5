''' <summary>
''' Holds the shared assay data and turns replicate Ct values into quantities and normalized
''' quantities. HashAssay maps each assay name to a table of sample keys, and each key holds an
''' ArrayList of Sample replicates. HashAssayPropierties gives each assay a role such as "Target" or
''' "Selected Control". updateCurrentAssayValues drives one assay through a fixed chain: Ct means,
''' then a least-squares fit of Ct against log10 quantity over the Standards, then quantities for
''' Unknowns read off that fit, then their means and standard deviations, then cross-assay passes
''' that divide each Unknown's mean quantity by the selected controls' mean for the same sample key
''' and estimate its error. The fit lives in the shared rLineQ and rLineX fields, so whichever
''' routine fitted last decides what the inverse routines use.
''' </summary>
Module Module1
    ''' <summary>
    ''' When True, regresionLine returns the fitted Ct for each input x. When False, it returns an
    ''' empty list alongside the efficiency text.
    ''' </summary>
    Public estadoLineRegresion As Boolean = True
    Public filem As FileManager = New FileManager
    Public isDataChanged = False
    ''' <summary>
    ''' Assay name to a Hashtable of sample key to ArrayList of Sample replicates. A target sample
    ''' is paired with its control values by sharing the same sample key across assays.
    ''' </summary>
    Public HashAssay As New Hashtable
    ''' <summary>
    ''' Assay name to AssayProperties. Several passes read .type straight from the lookup for each
    ''' HashAssay key, so every assay in HashAssay needs an entry here.
    ''' </summary>
    Public HashAssayPropierties As New Hashtable
    Public selectedcontrols As New ArrayList
    Public global_codigoid As Integer = 0
    ''' <summary>
    ''' Intercept of the current fit Ct = rLineQ + rLineX·log10(quantity), with rLineX as the slope.
    ''' These are set by getRLineXQ and regresionLine. regresionLineUnknowSample reads rLineQ = 0 as
    ''' meaning there is no fit.
    ''' </summary>
    Public rLineQ As Double = 0
    Public rLineX As Double = 0
    Public rStddevX As Double = 0

    ''' <summary>
    ''' The steps run in dependency order. Quantities need the fit, and means and deviations need
    ''' the quantities. The last two passes span all assays and read the control means just written.
    ''' A Nothing assay does nothing.
    ''' </summary>
    Sub updateCurrentAssayValues(ByVal assay As String)
        If IsNothing(assay) Then Exit Sub
        getAllAverageByAssay(assay)
        getRLineXQ(assay)
        getQuantiyForCurrentUnknownSamples(assay)
        getAllAverageQuantityByAssay(assay)
        getQuantityStdDeviationByCurrentAssay(assay)
        getAllAritmeticalAverageQuantity()
        getAllNormalizedQuantityStddev()
    End Sub

    ''' <summary>
    ''' Appends to the shared selectedcontrols list without clearing it first.
    ''' getSelectedControlList builds a fresh list instead.
    ''' </summary>
    Sub getSelectedControls()
        For Each key As String In HashAssayPropierties.Keys
            If CType(HashAssayPropierties(key), AssayProperties).type = "Selected Control" Then selectedcontrols.Add(key)
        Next
    End Sub

    ''' <summary>
    ''' Each call to updateCurrentAssayValues ends with the cross-assay passes, so those passes
    ''' rerun once per selected control.
    ''' </summary>
    Sub updateSelectedControls()
        For Each key As String In HashAssayPropierties.Keys
            Dim apro As AssayProperties = HashAssayPropierties(key)
            If apro.type = "Selected Control" Then
                updateCurrentAssayValues(key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only Target assays are handled. Non-Unknown and omitted replicates were already zeroed by
    ''' getAllAritmeticalAverageQuantity, which updateCurrentAssayValues runs just before this.
    ''' </summary>
    Sub getAllNormalizedQuantityStddev()
        Dim properties As AssayProperties
        Dim targetAssays As New Collection
        For Each assay As String In HashAssay.Keys
            properties = HashAssayPropierties(assay)
            If properties.type = "Target" Then
                targetAssays.Add(assay)
            End If
        Next
        For Each targetAssay As String In targetAssays
            Dim samplesByKey As Hashtable = HashAssay(targetAssay)
            For Each sampleKey As String In samplesByKey.Keys
                Dim replicates As ArrayList = samplesByKey(sampleKey)
                For Each replicate As Sample In replicates
                    If replicate.Type = "Unknown" And Not replicate.Omit Then
                        replicate.NormalizedQuantityStddev = getNormalizedQuantityStddev(sampleKey, replicate)
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Adds two relative errors: the sample's QuantityStddev/AverageQuantity, and the controls'
    ''' root-sum-square stddev over their summed means. The total is then scaled by count·sample
    ''' mean/summed control means. Example: sample 200±20 gives 0.1. Controls 40±3 and 60±4 give
    ''' √25/100 = 0.05. The total is 0.15, the scale is 2·200/100 = 4, and the result is 0.6. A zero
    ''' sample stddev returns 0 at once.
    ''' </summary>
    Function getNormalizedQuantityStddev(ByVal keysample As String, ByRef sampled As Sample)
        If sampled.QuantityStddev = 0 Then Return 0
        Dim sampleRelativeError As Double = sampled.QuantityStddev / sampled.AverageQuantity
        Dim totalRelativeError As Double
        Dim sumSquaredStddev As Double = 0
        Dim sumAverageQuantity As Double = 0
        Dim properties As AssayProperties
        Dim controlAssays As New ArrayList
        For Each controlkey As String In HashAssayPropierties.Keys
            properties = HashAssayPropierties(controlkey)
            If properties.type = "Selected Control" Then
                controlAssays.Add(controlkey)
            End If
        Next
        For Each selectedcontrol As String In controlAssays
            Dim controlSamples As Hashtable = HashAssay(selectedcontrol)
            For Each sampleKey As String In controlSamples.Keys
                Dim replicates As ArrayList = controlSamples(sampleKey)
                ' Only the first non-omitted Unknown replicate under the matching sample key in
                ' each control is read, as for the normalisation mean.
                For Each currentsample As Sample In replicates
                    If sampleKey = keysample And currentsample.Type = "Unknown" And Not currentsample.Omit Then
                        sumSquaredStddev += (currentsample.QuantityStddev) ^ 2
                        sumAverageQuantity += currentsample.AverageQuantity
                        Exit For
                    End If
                Next
            Next
        Next
        ' If no selected control has this sample key, sumAverageQuantity is 0 and Double division
        ' gives Infinity or NaN, not an exception.
        Dim controlRelativeError As Double = Math.Sqrt(sumSquaredStddev) / sumAverageQuantity
        totalRelativeError = controlRelativeError + sampleRelativeError
        ' controlAssays.Count counts every selected control, including any that lack this sample
        ' key. The scale equals the normalized quantity only when every control contributed.
        Dim scale As Double = controlAssays.Count * sampled.AverageQuantity / sumAverageQuantity
        Dim normalizedQuantityStddevSample As Double = totalRelativeError * scale
        Return normalizedQuantityStddevSample
    End Function

    ''' <summary>
    ''' Divides by the control mean stored by getAllAritmeticalAverageQuantity. A zero control mean
    ''' gives Infinity or NaN in Double arithmetic.
    ''' </summary>
    Sub getNormalizedQuantity(ByRef sampled As Sample)
        sampled.NormalizedQuantity = sampled.AverageQuantity / sampled.AritmeticalAverageCtSelectedControl
    End Sub

    ''' <summary>
    ''' "all" averages Ct over replicates of every type.
    ''' </summary>
    Sub getAllAverageByAssay(ByVal assay As String)
        getAllAverageByType(assay, "all")
    End Sub

    Sub getAllAverageByType(ByVal assay As String, ByVal type As String)
        If HashAssay.Count > 0 Then
            If Not HashAssay.ContainsKey(assay) Then
                Exit Sub
            End If
            Dim samplesByKey As Hashtable = HashAssay(assay)
            For Each sampleKey As String In samplesByKey.Keys
                getAverage(assay, sampleKey, type)
            Next
        End If
    End Sub

    ''' <summary>
    ''' arg(0) is a sample-key table. arg(1) to arg(3) are the assay, sample key and type passed to
    ''' getAverage, which writes Average onto the replicates.
    ''' </summary>
    Sub cgetAllAverageByTypeThread(ByVal arg)
        Dim cfeat As Double = getAverage(arg(1), arg(2), arg(3))
        Dim currentlistSample As ArrayList = arg(0)(arg(2))
    End Sub

    ''' <summary>
    ''' Takes the mean Ct of non-omitted replicates: all of them when type is "all", or only those
    ''' of that type. Writes the mean to Average and returns it. Example: Cts 20.1 and 20.3 plus an
    ''' omitted 25.0 give 20.2. When nothing is counted, including a missing assay or sample key,
    ''' the Double division 0/0 returns NaN rather than throwing.
    ''' </summary>
    Function getAverage(ByVal assay, ByVal sample, ByVal type) As Double
        Dim HashSamples2 As Hashtable
        Dim list As ArrayList
        Dim average As Double = 0
        Dim countreplic As Integer = 0
        If HashAssay.ContainsKey(assay) Then
            HashSamples2 = HashAssay(assay)
            If HashSamples2.ContainsKey(sample) Then
                list = HashSamples2(sample)
                For Each s As Sample In list
                    If Not s.Omit Then
                        If type = "all" Then
                            average += s.Ct
                            countreplic += 1
                        ElseIf s.Type = type Then
                            average += s.Ct
                            countreplic += 1
                        End If
                    End If
                Next
                For Each s As Sample In list
                    ' Written to every non-omitted replicate regardless of its type, unlike
                    ' getAverageQuantity, which writes only to the matching type.
                    If Not s.Omit Then s.Average = average / countreplic
                Next
            End If
        End If
        average = average / countreplic

        Return average
    End Function

    'Average Of quantity
    Sub getAllAverageQuantityByAssay(ByVal assay As String)
        ' Only Unknowns get a mean quantity here. Standards' Quantity values are read as fit
        ' inputs by getRLineXQ, while Unknowns' values are written from the fit.
        getAllAverageQuantityByType(assay, "Unknown")
    End Sub

    Sub getAllAverageQuantityByType(ByVal key As String, ByVal type As String)
        If IsNothing(key) Then Exit Sub
        If Not HashAssay.ContainsKey(key) Then
            Exit Sub
        End If
        If HashAssay.Count > 0 Then
            Dim samplesByKey As Hashtable = HashAssay(key)
            For Each sampleKey As String In samplesByKey.Keys
                getAverageQuantity(key, sampleKey, type)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Same counting as getAverage but over Quantity. The mean goes into AverageQuantity only on
    ''' non-omitted replicates whose Type equals type. A NaN result here is what
    ''' getAllAritmeticalAverageQuantity filters out with IsNaN.
    ''' </summary>
    Function getAverageQuantity(ByVal assay, ByVal sample, ByVal type) As Double
        Dim HashSamples2 As Hashtable
        Dim list As ArrayList
        Dim average As Double = 0
        Dim countreplic As Integer = 0
        If HashAssay.ContainsKey(assay) Then
            HashSamples2 = HashAssay(assay)
            If HashSamples2.ContainsKey(sample) Then
                list = HashSamples2(sample)
                For Each s As Sample In list
                    If Not s.Omit Then
                        If type = "all" Then
                            average += s.Quantity
                            countreplic += 1
                        ElseIf s.Type = type Then
                            average += s.Quantity
                            countreplic += 1
                        End If

                    End If
                Next
                For Each s As Sample In list
                    If Not s.Omit And s.Type = type Then s.AverageQuantity = average / countreplic
                Next
            End If
        End If
        average = average / countreplic

        Return average
    End Function

    ''' <summary>
    ''' Least-squares fit of Ct (y) on log10 quantity (x) over non-omitted Standards. The slope is
    ''' sxy/sxx, from covariance and variance, and the intercept is promy − slope·promx. Example:
    ''' quantities 10 and 100 at Ct 30 and 26.7 give x values 1 and 2, sxy = −0.825 and sxx = 0.25.
    ''' That yields slope −3.3 and intercept 33.3.
    ''' </summary>
    Sub getRLineXQ(ByVal assay As String)
        Dim listaEstandares As New ArrayList
        Dim listaCiclos As New ArrayList
        Dim sumX As Double
        Dim sumY As Double
        Dim sumXY As Double
        Dim sumXX As Double
        Dim averageListFile As Hashtable

        averageListFile = getAverages(assay, "Standard")
        For Each element As DictionaryEntry In averageListFile
            Dim listSample As ArrayList = element.Value
            For Each sam As Sample In listSample
                If Not sam.Omit And sam.Type = "Standard" Then
                    If IsNumeric(sam.Quantity) Then
                        ' Zero has no logarithm, so such a standard is left out of the fit.
                        If sam.Quantity = 0 Then Continue For
                        Dim logQuantity As Double = Math.Log10(sam.Quantity)
                        ' Ct and log quantity are appended together, so index i in both lists
                        ' refers to the same standard.
                        listaCiclos.Add(sam.Ct)
                        listaEstandares.Add(Math.Round(logQuantity, 3))
                    Else
                        'no es un numero
                    End If
                End If
            Next
        Next

        ' With fewer than two points there is no fit: rLineQ/rLineX are cleared, so no other
        ' assay's fit is used for this one's unknowns.
        If listaEstandares.Count <= 1 Then rLineQ = 0 : rLineX = 0 : Exit Sub
        Dim numreplic = listaEstandares.Count

        For i = 0 To listaEstandares.Count - 1
            Dim valx As Double = listaEstandares(i)
            Dim valy As Double = listaCiclos(i)
            sumX += valx
            sumY += valy
            sumXY += valx * valy
            sumXX += Math.Pow(valx, 2)
        Next
        Dim promx As Double = sumX / numreplic
        Dim promy As Double = sumY / numreplic
        Dim sxy As Double = sumXY / numreplic - promx * promy
        Dim sxx As Double = sumXX / numreplic - Math.Pow(promx, 2)

        rLineQ = -(sxy / sxx * promx) + promy
        rLineX = (sxy / sxx)
    End Sub

    ''' <summary>
    ''' Inverts the fit: log10 quantity = (Ct − rLineQ)/rLineX. It stores 10^x in Quantity and
    ''' returns x. With the example fit, Ct 26.7 gives (26.7 − 33.3)/−3.3 = 2 and Quantity 100. When
    ''' rLineQ is 0, Quantity is left untouched and 0 is returned.
    ''' </summary>
    Function regresionLineUnknowSample(ByRef sample As Sample)
        Dim xi As Double
        If rLineQ = 0 Then Return 0
        xi = (sample.Ct - rLineQ) / rLineX
        sample.Quantity = 10 ^ xi
        Return xi
    End Function

    ''' <summary>
    ''' Refits on this assay so that rLineQ and rLineX belong to it, then assigns a quantity to
    ''' every Unknown replicate, omitted ones included.
    ''' </summary>
    Sub getQuantiyForCurrentUnknownSamples(ByVal key)
        If Not HashAssay.ContainsKey(key) Then
            Exit Sub
        End If
        getRLineXQ(key)
        Dim hashass As Hashtable = HashAssay(key)
        For Each keysq As String In hashass.Keys
            For Each s As Sample In DirectCast(hashass(keysq), IEnumerable)
                If s.Type = "Unknown" Then
                    regresionLineUnknowSample(s)
                End If
            Next
        Next
        ' Afterwards the shared fit is redone for the assay named in the grid's current row. So
        ' rLineQ and rLineX end up describing that assay, not necessarily the one just processed.
        If Not Form1.tbData.CurrentRow Is Nothing Then
            getRLineXQ(Form1.tbData.CurrentRow.Cells(Form1.posColumnaAssayName).Value)
        End If
    End Sub

    ''' <summary>
    ''' For each sample key, takes the sample standard deviation of non-omitted, non-zero Unknown
    ''' quantities. Copies it to every replicate under the key, whatever its type or omit flag. With
    ''' no values, getStddev yields −1.
    ''' </summary>
    Sub getQuantityStdDeviationByCurrentAssay(ByVal assay As String)
        If IsNothing(assay) Then Exit Sub
        If Not HashAssay.ContainsKey(assay) Then
            Exit Sub
        End If
        Dim currentsamples_list As Hashtable = HashAssay(assay)
        For Each key As String In currentsamples_list.Keys
            Dim list_specific_sample As ArrayList = currentsamples_list(key)
            Dim list_storage_quantity As ArrayList = New ArrayList()
            For Each sam As Sample In list_specific_sample
                If Not sam.Omit And sam.Type = "Unknown" Then
                    If IsNumeric(sam.Quantity) Then
                        If sam.Quantity = 0 Then Continue For
                        list_storage_quantity.Add(sam.Quantity)
                    Else
                        'no es un numero
                    End If
                End If
            Next
            Dim stddevQ = getStddev(list_storage_quantity)
            For Each replicate As Sample In list_specific_sample
                replicate.QuantityStddev = stddevQ
            Next
        Next
    End Sub

    ''' <summary>
    ''' Retypes only the first replicate in the assay whose Id matches, then stops. Derived values
    ''' are not recomputed here.
    ''' </summary>
    Sub setType(ByVal currentkey As String, ByVal type As String, ByVal idsample As Integer)
        If IsNothing(currentkey) Then Exit Sub
        If Not HashAssay.ContainsKey(currentkey) Then
            Exit Sub
        End If
        Dim assaysample As Hashtable = HashAssay(currentkey)
        For Each keysq As String In assaysample.Keys
            Dim samplelist = assaysample(keysq)
            For Each samp As Sample In DirectCast(samplelist, IEnumerable)
                If samp.Id = idsample Then
                    samp.Type = type
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' For each sample key, averages the selected controls' AverageQuantity, reading the first
    ''' non-omitted Unknown of each control under that key. Then, in every assay including the
    ''' controls, sets the control mean and NormalizedQuantity on non-omitted Unknowns and zeroes
    ''' all other replicates. Example: controls at 40 and 60 for one key give 50, and a target mean
    ''' of 200 then normalizes to 4.
    ''' </summary>
    Sub getAllAritmeticalAverageQuantity()
        If HashAssay.Count > -1 Then
            Dim controlAssays As New Collection

            For Each key As String In HashAssay.Keys
                Dim properties As AssayProperties = HashAssayPropierties(key)
                If properties.type = "Selected Control" Then
                    controlAssays.Add(key)

                End If
            Next
            Dim controlAverages As New Hashtable
            For Each controlAssay As String In controlAssays
                Dim controlSamples As Hashtable = HashAssay(controlAssay)
                For Each sampleKey As String In controlSamples.Keys
                    Dim replicates As ArrayList = controlSamples(sampleKey)
                    For Each replicate As Sample In replicates
                        If replicate.Type = "Unknown" And Not replicate.Omit Then
                            ' A NaN mean never starts a key's list. Once a key exists, a later
                            ' control's value is appended even if it is NaN, which makes that
                            ' key's mean NaN.
                            If controlAverages.ContainsKey(sampleKey) Then
                                Dim averages As Object = controlAverages(sampleKey)
                                averages.add(replicate.AverageQuantity)
                                Exit For
                            ElseIf Not Double.IsNaN(replicate.AverageQuantity) Then
                                Dim averages As New ArrayList
                                averages.Add(replicate.AverageQuantity)
                                controlAverages.Add(sampleKey, averages)
                                Exit For
                            End If
                        Else
                        End If
                    Next
                Next
            Next
            Dim listmedia As New Hashtable
            For Each controlSampleKey As String In controlAverages.Keys
                Dim averagesOfKey As ArrayList = controlAverages(controlSampleKey)
                ' Every list here holds at least one value, so getMedia's −1 for an empty list
                ' cannot occur.
                Dim mean As Double = getMedia(averagesOfKey)
                listmedia.Add(controlSampleKey, mean)
            Next
            controlAverages = listmedia
            For Each assay_key As String In HashAssay.Keys
                Dim listsamples As Hashtable = HashAssay(assay_key)
                For Each sample_key As String In listsamples.Keys
                    Dim Samples_list As ArrayList = listsamples(sample_key)
                    For Each current_sample As Sample In Samples_list
                        If current_sample.Type = "Unknown" And Not current_sample.Omit Then
                            ' A sample key found in no control yields Nothing, which becomes 0 in
                            ' the Double property, so getNormalizedQuantity then divides by zero.
                            current_sample.AritmeticalAverageCtSelectedControl = controlAverages(sample_key)
                            getNormalizedQuantity(current_sample)
                        Else
                            current_sample.AritmeticalAverageCtSelectedControl = 0
                            current_sample.NormalizedQuantity = 0
                            current_sample.NormalizedQuantityStddev = 0
                        End If
                    Next
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Does no averaging. For each sample key with a non-empty list, it collects the replicates of
    ''' the given type, omitted ones included; the collected list may be empty. getRLineXQ applies
    ''' its own Omit filter.
    ''' </summary>
    Function getAverages(ByVal assay, ByVal type)
        Dim HashSamples As Hashtable
        Dim List As ArrayList
        Dim HashAverage As New Hashtable
        If HashAssay.ContainsKey(assay) Then
            HashSamples = HashAssay(assay)
            For Each sm As Object In HashSamples.Keys
                If HashSamples.Count > 0 Then
                    List = HashSamples(sm)
                    If List.Count > 0 Then

                        Dim samplesOfType As New ArrayList
                        For Each s As Sample In List
                            If s.Type = type Then
                                samplesOfType.Add(s)
                            End If
                        Next
                        HashAverage.Add(sm, samplesOfType)
                    End If
                End If
            Next
        End If
        Return HashAverage
    End Function

    'Regrersion Lineal 
    Function regresionLineUnknow(ByVal valy As ArrayList)
        ' Maps each Ct to its log10 quantity through the current shared fit. It skips the 10^x
        ' step and the rLineQ = 0 check used by regresionLineUnknowSample.
        Dim valores As New ArrayList
        For Each valyy As Double In valy
            Dim xi As Double = (valyy - rLineQ) / rLineX
            valores.Add(xi)
        Next
        Return valores
    End Function

    ''' <summary>
    ''' Fits y on x as getRLineXQ does and overwrites rLineQ and rLineX, so it changes what the
    ''' inverse routines use afterwards. It writes the equation, R² and efficiency to Form1's
    ''' labels. R² is the squared correlation sxy/√(sxx·syy), and efficiency is 10^(−1/slope) − 1.
    ''' Example: slope −3.3 gives 10^0.303 − 1 ≈ 1.01.
    ''' </summary>
    Function regresionLine(ByVal valx As ArrayList, ByVal valy As ArrayList)
        Dim sumXY, promx, promy, r2, efficiency As Double
        Dim equ As String
        Dim sumX As Double
        Dim sumY As Double
        Dim sumXX As Double
        Dim sumYY As Double
        ' Fewer than two points empties the equation and R² labels and returns the input list and
        ' an empty efficiency text.
        If valx.Count <= 1 Then
            Form1.txtChart.Text = ""
            Form1.txtChartR2.Text = ""
            Return New Object() {valx, ""}
        End If
        For i = 0 To valx.Count - 1
            Dim valxx As Double = valx(i)
            Dim valyy As Double = valy(i)
            sumX += valxx
            sumY += valyy
            sumXY += valxx * valyy
            sumXX += Math.Pow(valxx, 2)
            sumYY += Math.Pow(valyy, 2)
        Next

        Dim numreplic = valx.Count
        promx = sumX / numreplic
        promy = sumY / numreplic
        Dim sxy As Double = sumXY / numreplic - promx * promy
        Dim sxx As Double = sumXX / numreplic - promx ^ 2
        Dim syy As Double = sumYY / numreplic - promy ^ 2
        rLineQ = -(sxy / sxx * promx) + promy
        rLineX = (sxy / sxx)
        ' A positive rounded intercept gets an explicit "+". A negative one supplies its own minus
        ' sign, as in "x-1.5", and a zero prints as "x0".
        If Math.Round(-(sxy / sxx * promx) + promy, 4) > 0 Then
            equ = "y= " & Math.Round((sxy / sxx), 4) & " x+" & Math.Round(-(sxy / sxx * promx) + promy, 4)

        Else
            equ = "y= " & Math.Round((sxy / sxx), 4) & " x" & Math.Round(-(sxy / sxx * promx) + promy, 4)

        End If

        r2 = (sxy / (sxx ^ 0.5 * syy ^ 0.5)) ^ 2
        efficiency = 10 ^ (-1 / (sxy / sxx)) - 1
        Form1.txtChart.Text = equ
        Form1.txtChartR2.Text = "R" & Chr(178) & "= " & Math.Round(r2, 4)
        Form1.txtCharteficiencia.Text = "PCR efficiency= " & Math.Round(efficiency, 2)
        Dim efficiencyText As String = "PCR efficiency= " & Math.Round(efficiency, 2)

        Dim listaValoresY As New ArrayList


        If estadoLineRegresion Then
            For Each valxi In valx
                ' The fitted value on the line at each x, kept in input order.
                Dim valor As Double = promy + (sxy / sxx) * (valxi - promx)
                listaValoresY.Add(valor)
            Next
        End If
        'aqui para k no se pierda el control de las lista
        Return New Object() {listaValoresY, efficiencyText}
    End Function

    ''' <summary>
    ''' Square root of the sample variance, passing through getVarianza's −1 for an empty list.
    ''' Example: 90, 100 and 110 give variance 100 and a result of 10.
    ''' </summary>
    Function getStddev(ByVal valx As ArrayList)
        Dim vari As Double = getVarianza(valx)
        If vari = -1 Then Return -1
        Dim z As Double = Math.Pow(vari, 0.5)
        Return z
    End Function

    ''' <summary>
    ''' Returns −1 for an empty list rather than a mean.
    ''' </summary>
    Function getMedia(ByVal grupo As ArrayList)
        If grupo.Count > 0 Then
            Dim sumgrupo As Double
            For Each x As Double In grupo
                sumgrupo += x
            Next
            sumgrupo = sumgrupo / grupo.Count
            Return sumgrupo
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Divides by n − 1, so a single value gives 0/0, which is NaN in Double.
    ''' </summary>
    Function getVarianza(ByVal valx As ArrayList)
        Dim suma As Double
        If valx.Count = 0 Then Return -1
        Dim media As Double = getMedia(valx)
        For Each valz As Double In valx
            suma += (valz - media) ^ 2
        Next
        suma = suma / (valx.Count - 1)
        Return suma
    End Function

    ''' <summary>
    ''' Maps empty, Standard, Unknown and NTC to 0 to 3 in that order. Any other label gives −1.
    ''' </summary>
    Function getIndexType(ByVal type)
        Dim index As Integer = -1
        Select Case type
            Case ""
                index = 0
            Case "Standard"
                index = 1
            Case "Unknown"
                index = 2
            Case "NTC"
                index = 3
        End Select
        Return index

    End Function

    ''' <summary>
    ''' Builds a new list on each call, leaving the shared selectedcontrols untouched.
    ''' </summary>
    Function getSelectedControlList()
        Dim selectedControls As New ArrayList
        For Each key As String In HashAssayPropierties.Keys
            Dim properties As AssayProperties = HashAssayPropierties(key)
            If properties.type = "Selected Control" Then selectedControls.Add(key)
        Next

        Return selectedControls
    End Function

    ''' <summary>
    ''' The progress maximum counts all assays, but only selected controls and targets advance it.
    ''' Controls run first, so when targets are processed the cross-assay passes read control
    ''' AverageQuantity values from this run.
    ''' </summary>
    Sub updateAll(ByVal formulario As System.Windows.Forms.Form)
        Using newProgress As ShowProgress = New ShowProgress(formulario, 1, HashAssayPropierties.Count)
            Dim progress = 1
            For Each key As String In HashAssayPropierties.Keys
                Dim properties As AssayProperties = HashAssayPropierties(key)
                If properties.type = "Selected Control" Then
                    updateCurrentAssayValues(key)
                    newProgress.UpdateProgress(progress)
                    progress += 1
                End If
            Next
            For Each key As String In HashAssayPropierties.Keys
                Dim properties As AssayProperties = HashAssayPropierties(key)
                If properties.type = "Target" Then
                    updateCurrentAssayValues(key)
                    newProgress.UpdateProgress(progress)
                    progress += 1
                End If
            Next
            ' Pauses 50 ms before the Using block disposes the progress display.
            System.Threading.Thread.Sleep(50)
        End Using


    End Sub
End Module

' Reads a segmentation definition from an XML element into this object and checks that it is
' consistent. ParserXMLNode pulls out the Type and Simulation codes, then ten segment numbers and
' ten segment contributions lettered A to J, and writes each one into the SegementationSummary
' object as it goes. The Simulation code then decides how many of those lettered segments count.
' The element is accepted only when the counted numbers and the counted contributions each total
' exactly 100. A missing element, empty text or failed conversion ends the parse with False and
' leaves whatever was already written in place.
Namespace Olap.Data
    Partial Public Class Segmentation
        Implements ISegmentation

        ''' <summary>
        ''' Returns True only when every required child element is present with non-empty text,
        ''' every value converts, and both totals for the active segments are exactly 100. Fields
        ''' are assigned in document order as they are read, so a False result can leave this object
        ''' partly updated. For example, a missing SegmentNumber_E still leaves Type, Simulation and
        ''' SegmentNumber_A to D set. A caller that needs all-or-nothing behaviour must keep its own
        ''' copy. A Nothing argument fails on the first SelectSingleNode call, the exception is
        ''' caught, and the result is False.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
            Dim aSCNode As System.Xml.XmlNode
            Dim numberSum As Integer
            Dim contributionSum As Integer
            Dim curNodeIsEmpty As Boolean
            Dim intSimulation As Integer
            Dim ex As Exception
            Try
                ' Both totals start at zero. A Simulation code outside 0 to 7 matches no Case
                ' below, so the totals stay at zero and the final test fails.
                aSCNode = Nothing
                numberSum = 0
                contributionSum = 0

                ' SelectSingleNode with a bare name is an XPath query for a direct child element
                ' of that name. Only the first match is used, so later duplicates are ignored and
                ' a deeper descendant with this name is not found.
                aSCNode = MySourceNode.SelectSingleNode("Type")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                ' An element that exists but has no text, such as an empty Type tag, is rejected
                ' the same way as a missing one. Text made only of spaces is not empty here and
                ' goes on to the conversion.
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                ' Visual Basic converts a string to an enumeration through the enumeration's
                ' underlying integer type, so the element must hold the numeric code, not the
                ' member name. A name or other non-numeric text throws, is caught, and gives
                ' False. At this point the value is held only in the field; the Type property is
                ' not set until Simulation has also been read.
                mvarType = CType(aSCNode.InnerText, Cydalio.Common.Analysis.SegmentationEnum)

                ' Simulation gets the same two checks as Type. Its numeric value later decides how
                ' many lettered segments take part in the totals.
                aSCNode = MySourceNode.SelectSingleNode("Simulation")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                ' This uses the same numeric-string conversion as Type. Nothing limits the value
                ' to 0 to 7 here; an out-of-range code is stored and only fails the later total
                ' test.
                mvarSimulation = CType(aSCNode.InnerText, Cydalio.Common.Analysis.SimulationeEnum)
                ' The summary receives the simulation code before any segment value is read, so
                ' the summary is already changed even if a later element turns out to be missing.
                Me.SegementationSummary.Simulation = mvarSimulation
                ' Type is set through its property only now, after both codes have passed. A
                ' failure on Simulation leaves mvarType changed but skips this property
                ' assignment.
                Me.Type = mvarType

                ' All ten SegmentNumber elements, A through J, are mandatory whatever the
                ' Simulation code, even though code 0 counts only the first three. An element for
                ' simulation 0 must still carry SegmentNumber_D to _J, for instance with the value
                ' 0.
                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_A")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                ' CInt accepts numeric text and rounds a fraction to the nearest whole number,
                ' sending halves to the even neighbour, so "12.5" is stored as 12. Text that is
                ' not a number, or a value outside the Integer range, throws, is caught, and gives
                ' False.
                Me.SegementationSummary.SegmentNumber_A = CInt(aSCNode.InnerText)

                ' Letters B to J repeat the same lookup, empty check and conversion. The first
                ' letter that fails stops the parse, and the letters before it stay written in the
                ' summary.
                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_B")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_B = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_C")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_C = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_D")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_D = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_E")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_E = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_F")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_F = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_G")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_G = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_H")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_H = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_I")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_I = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentNumber_J")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentNumber_J = CInt(aSCNode.InnerText)

                ' Contributions follow the same pattern: ten mandatory elements, A through J, each
                ' converted with CInt and written straight into the summary. The totals below read
                ' the stored summary values back rather than using local copies.
                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_A")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_A = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_B")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_B = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_C")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_C = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_D")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_D = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_E")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_E = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_F")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_F = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_G")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_G = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_H")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_H = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_I")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                Me.SegementationSummary.SegmentContribution_I = CInt(aSCNode.InnerText)

                aSCNode = MySourceNode.SelectSingleNode("SegmentContribution_J")
                curNodeIsEmpty = aSCNode Is Nothing
                If curNodeIsEmpty Then
                    Return False
                End If
                curNodeIsEmpty = String.IsNullOrEmpty(aSCNode.InnerText)
                If curNodeIsEmpty Then
                    Return False
                End If
                ' This is the last element read. Reaching the next step means all twenty-two
                ' elements (Type, Simulation, ten numbers and ten contributions) were present and
                ' converted.
                Me.SegementationSummary.SegmentContribution_J = CInt(aSCNode.InnerText)

                ' The enumeration value becomes its integer code so that Select Case can match
                ' plain numbers. Code n totals the first n + 3 lettered segments, so 0 covers A to
                ' C and 7 covers A to J.
                intSimulation = CInt(mvarSimulation)
                Select Case intSimulation
                    ' Code 0 totals three segments. With numbers 50, 30, 20 and contributions 60,
                    ' 25, 15, both sums are 100 and the parse succeeds. With numbers 50, 30, 19,
                    ' the number sum is 99 and it fails.
                    Case 0
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                    ' Code 1 adds segment D. With numbers 25, 25, 25, 25 and contributions 40, 30,
                    ' 20, 10, both totals are 100 and the result is True. Values stored in E to J
                    ' have no effect.
                    Case 1
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        numberSum += Me.SegementationSummary.SegmentNumber_D
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                        contributionSum += Me.SegementationSummary.SegmentContribution_D
                    Case 2
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        numberSum += Me.SegementationSummary.SegmentNumber_D
                        numberSum += Me.SegementationSummary.SegmentNumber_E
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                        contributionSum += Me.SegementationSummary.SegmentContribution_D
                        contributionSum += Me.SegementationSummary.SegmentContribution_E
                    Case 3
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        numberSum += Me.SegementationSummary.SegmentNumber_D
                        numberSum += Me.SegementationSummary.SegmentNumber_E
                        numberSum += Me.SegementationSummary.SegmentNumber_F
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                        contributionSum += Me.SegementationSummary.SegmentContribution_D
                        contributionSum += Me.SegementationSummary.SegmentContribution_E
                        contributionSum += Me.SegementationSummary.SegmentContribution_F
                    Case 4
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        numberSum += Me.SegementationSummary.SegmentNumber_D
                        numberSum += Me.SegementationSummary.SegmentNumber_E
                        numberSum += Me.SegementationSummary.SegmentNumber_F
                        numberSum += Me.SegementationSummary.SegmentNumber_G
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                        contributionSum += Me.SegementationSummary.SegmentContribution_D
                        contributionSum += Me.SegementationSummary.SegmentContribution_E
                        contributionSum += Me.SegementationSummary.SegmentContribution_F
                        contributionSum += Me.SegementationSummary.SegmentContribution_G
                    Case 5
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        numberSum += Me.SegementationSummary.SegmentNumber_D
                        numberSum += Me.SegementationSummary.SegmentNumber_E
                        numberSum += Me.SegementationSummary.SegmentNumber_F
                        numberSum += Me.SegementationSummary.SegmentNumber_G
                        numberSum += Me.SegementationSummary.SegmentNumber_H
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                        contributionSum += Me.SegementationSummary.SegmentContribution_D
                        contributionSum += Me.SegementationSummary.SegmentContribution_E
                        contributionSum += Me.SegementationSummary.SegmentContribution_F
                        contributionSum += Me.SegementationSummary.SegmentContribution_G
                        contributionSum += Me.SegementationSummary.SegmentContribution_H
                    Case 6
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        numberSum += Me.SegementationSummary.SegmentNumber_D
                        numberSum += Me.SegementationSummary.SegmentNumber_E
                        numberSum += Me.SegementationSummary.SegmentNumber_F
                        numberSum += Me.SegementationSummary.SegmentNumber_G
                        numberSum += Me.SegementationSummary.SegmentNumber_H
                        numberSum += Me.SegementationSummary.SegmentNumber_I
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                        contributionSum += Me.SegementationSummary.SegmentContribution_D
                        contributionSum += Me.SegementationSummary.SegmentContribution_E
                        contributionSum += Me.SegementationSummary.SegmentContribution_F
                        contributionSum += Me.SegementationSummary.SegmentContribution_G
                        contributionSum += Me.SegementationSummary.SegmentContribution_H
                        contributionSum += Me.SegementationSummary.SegmentContribution_I
                    ' Code 7 is the only case that uses all ten segments. It is therefore the only
                    ' one where SegmentNumber_J and SegmentContribution_J affect the result.
                    Case 7
                        numberSum = Me.SegementationSummary.SegmentNumber_A
                        numberSum += Me.SegementationSummary.SegmentNumber_B
                        numberSum += Me.SegementationSummary.SegmentNumber_C
                        numberSum += Me.SegementationSummary.SegmentNumber_D
                        numberSum += Me.SegementationSummary.SegmentNumber_E
                        numberSum += Me.SegementationSummary.SegmentNumber_F
                        numberSum += Me.SegementationSummary.SegmentNumber_G
                        numberSum += Me.SegementationSummary.SegmentNumber_H
                        numberSum += Me.SegementationSummary.SegmentNumber_I
                        numberSum += Me.SegementationSummary.SegmentNumber_J
                        contributionSum = Me.SegementationSummary.SegmentContribution_A
                        contributionSum += Me.SegementationSummary.SegmentContribution_B
                        contributionSum += Me.SegementationSummary.SegmentContribution_C
                        contributionSum += Me.SegementationSummary.SegmentContribution_D
                        contributionSum += Me.SegementationSummary.SegmentContribution_E
                        contributionSum += Me.SegementationSummary.SegmentContribution_F
                        contributionSum += Me.SegementationSummary.SegmentContribution_G
                        contributionSum += Me.SegementationSummary.SegmentContribution_H
                        contributionSum += Me.SegementationSummary.SegmentContribution_I
                        contributionSum += Me.SegementationSummary.SegmentContribution_J
                End Select

                ' Both totals must equal 100 exactly, with no tolerance, so values rounded
                ' elsewhere must still add up precisely. Negative values are not rejected:
                ' contributions of 120 and -20 on a two-segment total would pass, because only the
                ' sum is tested.
                Return numberSum = 100 AndAlso contributionSum = 100
            Catch ex
            End Try
            ' This line is reached only after an exception was caught. The empty Catch discards
            ' the exception, so the caller gets a plain False with no sign of which element or
            ' conversion failed.
            Return False
        End Function
    End Class
End Namespace

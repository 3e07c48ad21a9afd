Public Class frmAbout

    Dim progVersion As String = "0.6 : Added KiCad Allegro Netlist format import"

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = Me.Owner.Icon

        lblAboutVersion.Text = lblAboutVersion.Text & " " & progVersion

        lnkAlbetix.Text = "https://code.example/tmarsh/NetlistOrganiser"

    End Sub

    Private Sub lnkAlbetix_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAlbetix.LinkClicked
        System.Diagnostics.Process.Start("https://code.example/tmarsh/NetlistOrganiser")
    End Sub
End Class

Public Class DataComparer
    Implements IComparer

    Private _CompareType As DataCompareType
    Private ReadOnly Property CompareType() As DataCompareType
        Get
            Return Me._CompareType
        End Get
    End Property

    Public Sub New(ByVal compareType As DataCompareType)
        Me._CompareType = compareType
    End Sub

    Private Function CompareMyInt(ByVal A As Int64, ByVal B As Int64) As Integer
        If A < B Then Return -1 Else If A > B Then Return 1 Else Return 0
    End Function


    Public Function Compare(ByVal objA As Object, ByVal objB As Object) As Integer Implements System.Collections.IComparer.Compare
        'Implement the compare method. No need to implement 'Equals' method
        Dim itemA As NetlistItem = CType(objA, NetlistItem)
        Dim itemB As NetlistItem = CType(objB, NetlistItem)

        Select Case Me.CompareType
            Case DataCompareType.NetName
                If String.Compare(itemA.NetNameLetters, itemB.NetNameLetters) = 0 Then
                    If itemA.NetNameNum = itemB.NetNameNum Then
                        If String.Compare(itemA.NetSixDigits, itemB.NetSixDigits) = 0 Then
                            Return String.Compare(itemA.NetName, itemB.NetName)
                        Else
                            Return String.Compare(itemA.NetSixDigits, itemB.NetSixDigits)
                        End If
                    Else
                        Return Me.CompareMyInt(itemA.NetNameNum, itemB.NetNameNum)
                    End If
                Else
                    Return String.Compare(itemA.NetNameLetters, itemB.NetNameLetters)
                End If

            Case DataCompareType.PinName
                If String.Compare(itemA.CompLetters, itemB.CompLetters) = 0 Then
                    If itemA.CompNum = itemB.CompNum Then
                        If String.Compare(itemA.CompPinLetter, itemB.CompPinLetter) = 0 Then
                            Return Me.CompareMyInt(itemA.CompPinNum, itemB.CompPinNum)
                        Else
                            Return String.Compare(itemA.CompPinLetter, itemB.CompPinLetter)
                        End If
                    Else
                        Return Me.CompareMyInt(itemA.CompNum, itemB.CompNum)
                    End If
                Else
                    Return String.Compare(itemA.CompLetters, itemB.CompLetters)
                End If

            Case DataCompareType.NetAndPinName
                If String.Compare(itemA.NetNameLetters, itemB.NetNameLetters) = 0 Then
                    If itemA.NetNameNum = itemB.NetNameNum Then
                        If String.Compare(itemA.NetSixDigits, itemB.NetSixDigits) = 0 Then
                            If String.Compare(itemA.NetName, itemB.NetName) = 0 Then
                                If String.Compare(itemA.CompLetters, itemB.CompLetters) = 0 Then
                                    If itemA.CompNum = itemB.CompNum Then
                                        If String.Compare(itemA.CompPinLetter, itemB.CompPinLetter) = 0 Then
                                            Return Me.CompareMyInt(itemA.CompPinNum, itemB.CompPinNum)
                                        Else
                                            Return String.Compare(itemA.CompPinLetter, itemB.CompPinLetter)
                                        End If
                                    Else
                                        Return Me.CompareMyInt(itemA.CompNum, itemB.CompNum)
                                    End If
                                Else
                                    Return String.Compare(itemA.CompLetters, itemB.CompLetters)
                                End If
                            Else
                                Return String.Compare(itemA.NetName, itemB.NetName)
                            End If
                        Else
                            Return String.Compare(itemA.NetSixDigits, itemB.NetSixDigits)
                        End If
                    Else
                        Return Me.CompareMyInt(itemA.NetNameNum, itemB.NetNameNum)
                    End If
                Else
                    Return String.Compare(itemA.NetNameLetters, itemB.NetNameLetters)
                End If

            Case DataCompareType.DisplayFieldThenNetAndPinName
                If itemA.DisplayField = itemB.DisplayField Then
                    If String.Compare(itemA.NetNameLetters, itemB.NetNameLetters) = 0 Then
                        If itemA.NetNameNum = itemB.NetNameNum Then
                            If String.Compare(itemA.NetSixDigits, itemB.NetSixDigits) = 0 Then
                                If String.Compare(itemA.NetName, itemB.NetName) = 0 Then
                                    If String.Compare(itemA.CompLetters, itemB.CompLetters) = 0 Then
                                        If itemA.CompNum = itemB.CompNum Then
                                            If String.Compare(itemA.CompPinLetter, itemB.CompPinLetter) = 0 Then
                                                Return Me.CompareMyInt(itemA.CompPinNum, itemB.CompPinNum)
                                            Else
                                                Return String.Compare(itemA.CompPinLetter, itemB.CompPinLetter)
                                            End If
                                        Else
                                            Return Me.CompareMyInt(itemA.CompNum, itemB.CompNum)
                                        End If
                                    Else
                                        Return String.Compare(itemA.CompLetters, itemB.CompLetters)
                                    End If
                                Else
                                    Return String.Compare(itemA.NetName, itemB.NetName)
                                End If
                            Else
                                Return String.Compare(itemA.NetSixDigits, itemB.NetSixDigits)
                            End If
                        Else
                            Return Me.CompareMyInt(itemA.NetNameNum, itemB.NetNameNum)
                        End If
                    Else
                        Return String.Compare(itemA.NetNameLetters, itemB.NetNameLetters)
                    End If
                Else
                    Return CType(itemA.DisplayField, Integer) - CType(itemB.DisplayField, Integer)
                End If
        End Select
    End Function
End Class

Partial Public Class Form1
    ''' <summary>
    ''' Lengths are in centimetres; 600 is one 6-metre bar.
    ''' </summary>
    Private maxLength As Integer = 600 ' 6 * 100

    ''' <summary>
    ''' Kept longest first, because each bar is filled in list order.
    ''' </summary>
    Dim pieces As New List(Of (length As Integer, count As Integer)) From {
     (400, 55), (355, 60), (255, 70),
     (150, 160), (140, 300), (130, 40),
     (70, 22), (50, 800)
    }

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cuts = CalculateOptimalCuts(maxLength, pieces)
        Label1.Text = $"العدد الأمثل من الأطوال الكاملة (6 متر) المطلوبة: {cuts.Count}"
        For i As Integer = 0 To cuts.Count - 1
            ListBox1.Items.Add($"{String.Join(" + ", cuts(i))} = {cuts(i).Sum()} سم")
        Next
    End Sub

    ''' <summary>
    ''' أفضل نهج لإيجاد الحل الأمثل هو استخدام نهج التفكير الاستكشافي. نبدأ بأطول قطعة، ثم نحاول قطعها إلى أقصى حد ممكن.
    '''  بعد ذلك، ننتقل إلى القطع التالية الأطول ونكرر العملية حتى نحسن استهلاك المواد بأكبر قدر ممكن.
    ''' </summary>
    ''' <param name="maxLength"></param>
    ''' <param name="pieces"></param>
    ''' <returns></returns>
    Function CalculateOptimalCuts(ByVal maxLength As Integer, ByVal pieces As List(Of (length As Integer, count As Integer))) As List(Of List(Of Integer))
        Dim results As New List(Of List(Of Integer))()
        Dim remainingPieces As New List(Of (length As Integer, count As Integer))(pieces)

        ' Ends once every count reaches zero; an empty list yields no bars. Each length must be
        ' between 1 and maxLength so every pass places a piece.
        While remainingPieces.Any(Function(p) p.Item2 > 0)
            Dim currentLength As Integer = maxLength
            Dim currentCuts As New List(Of Integer)()
            Dim cutsForNextLevel As New List(Of (length As Integer, count As Integer))()

            For Each piece In remainingPieces
                ' First bar: 600\400 = 1 leaves 200, one 150 leaves 50, one 50 leaves 0, giving
                ' 400 + 150 + 50.
                Dim maxPossible As Integer = Math.Min(piece.count, currentLength \ piece.length)
                If maxPossible > 0 Then
                    For i As Integer = 1 To maxPossible
                        currentCuts.Add(piece.length)
                    Next
                    currentLength -= maxPossible * piece.length
                End If

                ' Leftover counts keep their order, so the next bar again starts with the longest.
                If piece.count > maxPossible Then
                    cutsForNextLevel.Add((piece.length, piece.count - maxPossible))
                End If
            Next

            results.Add(currentCuts)
            remainingPieces = cutsForNextLevel
        End While

        Return results
    End Function


End Class

' Holds the shared state of a rainfall-series analysis and the routines that fill it.
' ResizeArrays(1) has to run first: it sizes every array, and it builds the Gumbel reduced-variate
' tables and the probability-paper scale. KSUB3 and KSUB4 read URYO row by row and write per-row
' statistics, plus 25 estimates per row keyed to the CriticalValues table they set up. KSUB6
' inverts the normal tail probability computed by KSUB5. The two pass values through their long
' ByRef argument lists and through the global loop counters RowIndex, ColumnIndex and ISUB. The
' remaining helpers adjust file extensions, test for a remainder and build a sorted list of
' Japanese eras.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module DrainageState

	'グローバル変数
	Public InputNameFirst As String
	Public InputNameSecond As String
	''' <summary>
	''' RowIndex and ColumnIndex are also the loop counters of KSUB3 and KSUB4. After either one
	''' processes at least one row, RowIndex is IKEIN + 1 and ColumnIndex is 26. KSUB6 reads
	''' ColumnIndex to pick its probability, so set it after those calls.
	''' </summary>
	Public ColumnIndex As Integer
	Public RowIndex As Integer
	Public StepSize As Double
	Public RYNAME As String
	Public FilePath As String
	''' <summary>
	''' KSUB3 and KSUB4 process rows 1 to IKEIN of URYO.
	''' </summary>
	Public IKEIN As Integer 'リットン式選択番号
	''' <summary>
	''' KSUB3 and KSUB4 read columns 1 to INENR of each row, and the value also sets how many
	''' extreme pairs go into the bound estimates.
	''' </summary>
	Public INENR As Integer 'リットン式点数
	''' <summary>
	''' In KSUB3 and KSUB4, a value of 1 loads the first CriticalValues table and any other value
	''' loads the second.
	''' </summary>
	Public IPURAS As Integer 'U1,U2,U3連語判定、IPURAS=1:U1,U2 = 0:U3連語
	''' <summary>
	''' KSUB5 uses this as its loop counter, so any caller looping on ISUB has it overwritten.
	''' </summary>
	Public ISUB As Integer
	Public ICNT As Integer '文字列カウント
	Public EraNames(,) As String '西暦
	''' <summary>
	''' Indexed (row, column) from 1. Nonpositive values add nothing to the log sums but still count
	''' in the divisor INENR, so a zero pulls the log mean down.
	''' </summary>
	Public URYO(,) As Single '雨量
	Public FormulaTable(,) As String
	Public RowNames() As String
	Public GroupNames() As String
	Public SuperGroupNames() As String
	Public ACOM() As String 'クリップボードへのコメントコピー
	Public ACOM2() As String 'クリップボードへのコメントコピー
    Public RITRI(,) As String '印刷たて帳票系列　2003.4.8
    Public ICOLR() As Long '色　2003.4.8
    Public ISTYLER() As Integer '種類　2003.4.8
    Public LineWidths2() As Integer '太さ　2003.4.8
    Public ISTR() As Integer '印字パターン　2003.4.8
    Public RITU() As Integer '線の種類選択　2003.4.8
    Public ItemPositions() As Single '合併続き指導位置　2003.10.21
    Public PlaceholderCounts() As Integer '手入力データエリア　2003.10.21
    Public LogValues() As Single 'グラフ描画尺度　2003.10.23
    Public ZoomFactors() As Single '最大指導　2003.10.23
    Public CValues() As Single '内挿値　2003.10.23
    Public CoefficientsCd() As Single '印字のため　2003.10.23
    Public PNOR() As Single '印字のため　2003.10.23
    Public EstimateTable1(,) As Single
    Public EstimateTable2(,) As Single
    Public EstimateTable3(,) As Single
    Public EstimateTable4(,) As Single
    Public EstimateTable5(,) As Single
    Public BaseValues() As Single '手入力データエリア　2003.10.21
    Public SlopeValues() As Single '手入力データエリア　2003.10.21
    Public InterceptValues() As Single '手入力データエリア　2003.10.21
    Public Angles() As Single '手入力データエリア　2003.10.21
    Public BoundsTwo() As Single '手入力データエリア　2003.10.21
    Public BoundsThree() As Single '手入力データエリア　2003.10.21
    Public MeanLogValues() As Single '手入力データエリア　2003.10.21
    Public CubeValues(,,) As Single '手入力データエリア　2003.10.21
    Public RITT() As Single '手入力データエリア　2003.10.21
    Public GeometricMeans() As Single '手入力データエリア　2003.10.21
    ''' <summary>
    ''' Rewritten with 25 entries on each KSUB3 or KSUB4 call. Column j of EstimateTable3, 4 and 5
    ''' is computed from entry j.
    ''' </summary>
    Public CriticalValues() As Single '手入力データエリア　2003.10.21
	Public BestColumnIndex() As Single '雨量差２乗和　2003.4.10
	Public BestRowIndex() As Single '雨量差２乗和　2003.4.10
	''' <summary>
	''' KSUB6 reads the entry at the global ColumnIndex as a non-exceedance probability between 0
	''' and 1.
	''' </summary>
	Public ProbabilityValues() As Single '雨量差２乗和　2003.4.10
	Public HFormulas() As Single '1個の標本確率紙座標用　2003.4.10
	Public RSIKI() As Single '1個の標準確立紙座標用　2003.4.10
	Public ReducedMeans() As Single 'ｱｲｿﾞｸﾞﾗﾑ用雨量　2003.4.10
	Public ReducedVariates() As Single 'ｱｲｿﾞｸﾞﾗﾑ用雨量　2003.4.10
	Public ReducedDeviations() As Single 'ｱｲｿﾞｸﾞﾗﾑ用雨量　2003.4.11
	Public MeanOfLogs() As Single 'ｱｲｿﾞｸﾞﾗﾑ用標本　2003.4.11
	Public SecondMeanOfLogs() As Single 'tニュープロット用　2003.5.4
	Public ErrorSpread1() As Single 'ｱｲｿﾞｸﾞﾗﾑ標準偏差　2003.4.11
	Public ErrorSpread2() As Single 'ｱｲｿﾞｸﾞﾗﾑ標準偏差　2003.4.11
	Public ErrorSpread3() As Single 'ｱｲｿﾞｸﾞﾗﾑ標準偏差　2003.4.11
	Public TimeRecords() As Single 'きりのいいの値に切上げ　2003.4.12
	Public RITRA() As Double
	Public RITRB() As Double
	Public CellNumbers() As Single 'ボックスプロットのため2003.5.7
	Public CellTypes() As Single 'ボックスプロットのため2003.5.8
	Public CellFlags() As Single 'ボックスプロットのため2003.5.8
	Public CellUnits() As Single 'ボックスプロットのため2003.5.8
	Public CellOffsetY() As Single 'ボックスプロットのため2003.5.8
	Public CSS() As Single 'ボックスプロットのため2003.5.9
	Public CellUnitScale() As Single 'ボックスプロットのため2003.5.9
	Public CellOffsetX() As Single 'ボックスプロットのため2003.5.9

#Region "新規追加"
#End Region

	'***総合雨量強度解析***
	'（ワイブル確率紙上へのプロットポジション　bi　i　r）
	'（指数　rにより決まる）
	Public Sub KSUB3(ByRef B As Single, ByRef W1 As Single, ByRef W2 As String, ByRef Y0 As Single, ByRef Y1Y As Single, ByRef Y2Y As Single, ByRef G As Single, ByRef D As Single, ByRef e As Single, ByRef F As Single, ByRef V As Single, ByRef S As Single, ByRef X As Single, ByRef A2 As Single, ByRef X01 As Single, ByRef YYY As Single, ByRef BS As Single, ByRef GG As Single, ByRef GGG As Single, ByRef QA As Single, ByRef VZ As Single, ByRef PNORR As Single, ByRef QNOR As Single, ByRef U As Single, ByRef VD As Single, ByRef AK1 As Single, ByRef AK2 As Single, ByRef U1 As Single, ByRef FJ As Single, ByRef Tdmy As Single, ByRef W5 As Single, ByRef SX As Single, ByRef D1 As Single, ByRef D2 As Single, ByRef D3 As Single, ByRef D4 As Single, ByRef TANI As Single, ByRef SSY As Single, ByRef IN1 As Integer, ByRef IN2 As Integer)
		' Rounds INENR / 10 half up, with a floor of 1. For example, 25 gives Int(3.0) = 3, 14
		' gives 1, and 4 gives 0, which is raised to 1.
		IN1 = CInt(Int((INENR / 10) + 0.5))
		If IN1 = 0 Then
			IN1 = 1
		End If

		'U1,U2判定

		If IPURAS = 1 Then
			' Both tables descend. From entry 16 on, the second equals the first shifted up by one
			' place, with -2 appended as entry 25.
			CriticalValues(1) = 2.0354! : CriticalValues(2) = 1.9856! : CriticalValues(3) = 1.9192! : CriticalValues(4) = 1.8762! : CriticalValues(5) = 1.8227! : CriticalValues(6) = 1.7507! : CriticalValues(7) = 1.6476! : CriticalValues(8) = 1.5883! : CriticalValues(9) = 1.5094! : CriticalValues(10) = 1.4578! : CriticalValues(11) = 1.3932! : CriticalValues(12) = 1.3069! : CriticalValues(13) = 1.2509! : CriticalValues(14) = 1.1798! : CriticalValues(15) = 1.0848! : CriticalValues(16) = 0.9442! : CriticalValues(17) = 0.9062! : CriticalValues(18) = 0.8634! : CriticalValues(19) = 0.8134! : CriticalValues(20) = 0.7547! : CriticalValues(21) = 0.6858! : CriticalValues(22) = 0.5951! : CriticalValues(23) = 0.4769! : CriticalValues(24) = 0.3045! : CriticalValues(25) = 0.0!
		Else
			CriticalValues(1) = 2.035! : CriticalValues(2) = 1.985! : CriticalValues(3) = 1.9184! : CriticalValues(4) = 1.8753! : CriticalValues(5) = 1.8215! : CriticalValues(6) = 1.7499! : CriticalValues(7) = 1.645! : CriticalValues(8) = 1.5849! : CriticalValues(9) = 1.5047! : CriticalValues(10) = 1.452! : CriticalValues(11) = 1.386! : CriticalValues(12) = 1.2967! : CriticalValues(13) = 1.238! : CriticalValues(14) = 1.163! : CriticalValues(15) = 1.0614! : CriticalValues(16) = 0.9062! : CriticalValues(17) = 0.8634! : CriticalValues(18) = 0.8134! : CriticalValues(19) = 0.7547! : CriticalValues(20) = 0.6858! : CriticalValues(21) = 0.5951! : CriticalValues(22) = 0.4769! : CriticalValues(23) = 0.3045! : CriticalValues(24) = 0.0! : CriticalValues(25) = -2.0!
		End If

		For RowIndex = 1 To IKEIN '強度試算データー数
			D = 0.0 : F = 0.0 : Y0 = 0.0 : Y1Y = 0.0 : YYY = 0.0
			For ColumnIndex = 1 To INENR '雨量係数
				If URYO(RowIndex, ColumnIndex) > 0 Then
					' log10 computed as a ratio of natural logs; only positive values are added.
					D = D + System.Math.Log(URYO(RowIndex, ColumnIndex)) / System.Math.Log(10.0)
				End If
			Next ColumnIndex
			If INENR <> 0 Then
				MeanLogValues(RowIndex) = D / INENR
			End If
			' The geometric mean x0 is 10 raised to the mean log. Both are reused by the bound
			' estimate below.
			GeometricMeans(RowIndex) = System.Math.Pow(10.0, MeanLogValues(RowIndex))
			For ColumnIndex = 1 To IN1
				' Pairs the i-th entry from each end of the row. With x_i = 100, x_j = 10 and x0 =
				' 30, BS = (1000 - 900) / (60 - 110) = -2.
				If 2 * GeometricMeans(RowIndex) - URYO(RowIndex, ColumnIndex) - URYO(RowIndex, INENR - ColumnIndex + 1) <> 0 Then
					BS = (URYO(RowIndex, ColumnIndex) * URYO(RowIndex, INENR - ColumnIndex + 1) - GeometricMeans(RowIndex) * GeometricMeans(RowIndex)) / (2 * GeometricMeans(RowIndex) - URYO(RowIndex, ColumnIndex) - URYO(RowIndex, INENR - ColumnIndex + 1))
				End If
				F = F + BS
			Next ColumnIndex

			If IN1 <> 0 Then
				BoundsTwo(RowIndex) = F / IN1
			End If
			' Only a zero or negative bound is kept, so x + b never exceeds x.
			If BoundsTwo(RowIndex) > 0 Then
				BoundsTwo(RowIndex) = 0
			End If
			For ColumnIndex = 1 To INENR
				If URYO(RowIndex, ColumnIndex) > 0 Then
					GGG = (System.Math.Log(URYO(RowIndex, ColumnIndex)) / System.Math.Log(10.0) - MeanLogValues(RowIndex)) ^ 2
				End If
				' As soon as a value would make x + b nonpositive, the bound falls back to 0 so
				' the log stays defined.
				If URYO(RowIndex, ColumnIndex) + BoundsTwo(RowIndex) <= 0 Then
					BoundsTwo(RowIndex) = 0
				End If
				If URYO(RowIndex, ColumnIndex) + BoundsTwo(RowIndex) > 0 Then
					G = System.Math.Log(URYO(RowIndex, ColumnIndex) + BoundsTwo(RowIndex)) / System.Math.Log(10.0)
				End If
				' Accumulates the sum of log10(x + b), its squares, and the squared deviations of
				' log10 x from MeanLogValues.
				Y0 = Y0 + G
				Y1Y = Y1Y + G * G
				YYY = YYY + GGG
			Next ColumnIndex
			If INENR <> 0 Then
				MeanOfLogs(RowIndex) = Y0 / INENR
				' Y2Y is the mean square, so SX below is the population deviation, sqrt(E[y²] -
				' mean²). The same divide-by-n rule gives ErrorSpread3 for log10 x.
				Y2Y = Y1Y / INENR
				If YYY / INENR > 0 Then
					ErrorSpread3(RowIndex) = System.Math.Sqrt(YYY / INENR)
				End If
			End If
			' Guards the square root against a slightly negative difference.
			If Y2Y - MeanOfLogs(RowIndex) * MeanOfLogs(RowIndex) > 0 Then
				SX = System.Math.Sqrt(Y2Y - MeanOfLogs(RowIndex) * MeanOfLogs(RowIndex))
			End If

			' Scaling by sqrt(2n / (n - 1)) turns the population deviation into √2 times the n - 1
			' sample deviation. For n = 25 the factor is sqrt(50 / 24) ≈ 1.443.
			If INENR - 1 <> 0 And 2 * INENR / (INENR - 1) > 0 Then
				ErrorSpread1(RowIndex) = SX * System.Math.Sqrt(2 * INENR / (INENR - 1))
			End If

			For ColumnIndex = 1 To 25
				' EstimateTable3 ignores the bound. EstimateTable4 undoes the shift, so with mean
				' 1.5, ErrorSpread1 0.2, entry 1.0 and b = -2 the result is 10^1.7 + 2 ≈ 52.12.
				EstimateTable3(RowIndex, ColumnIndex) = System.Math.Pow(10.0, ErrorSpread3(RowIndex) * CriticalValues(ColumnIndex) * 1.41421356 + MeanLogValues(RowIndex))
				EstimateTable4(RowIndex, ColumnIndex) = System.Math.Pow(10.0, MeanOfLogs(RowIndex) + ErrorSpread1(RowIndex) * CriticalValues(ColumnIndex)) - BoundsTwo(RowIndex)
			Next ColumnIndex
		Next RowIndex
	End Sub

	'****総合雨量強度解析（新ニュープロット法用)***
	'ニュープロットのための式を見つける
	Public Sub KSUB4(ByRef B As Single, ByRef W1 As Single, ByRef W2 As String, ByRef Y0 As Single, ByRef Y1Y As Single, ByRef Y2Y As Single, ByRef G As Single, ByRef D As Single, ByRef e As Single, ByRef F As Single, ByRef V As Single, ByRef S As Single, ByRef X As Single, ByRef A2 As Single, ByRef X01 As Single, ByRef YYY As Single, ByRef BS As Single, ByRef GG As Single, ByRef GGG As Single, ByRef QA As Single, ByRef VZ As Single, ByRef PNORR As Single, ByRef QNOR As Single, ByRef U As Single, ByRef VD As Single, ByRef AK1 As Single, ByRef AK2 As Single, ByRef U1 As Single, ByRef FJ As Single, ByRef Tdmy As Single, ByRef W5 As Single, ByRef SX As Single, ByRef D1 As Single, ByRef D2 As Single, ByRef D3 As Single, ByRef D4 As Single, ByRef TANI As Single, ByRef SSY As Single, ByRef IN1 As Integer, ByRef IN2 As Integer)
		' ICNT is the first column scanned for bound pairs. It starts at 1, and the retry at label
		' 100 raises it.
		ICNT = 1
		IN1 = CInt(Int((INENR / 10) + 0.5))
		If IN1 = 0 Then
			IN1 = 1
		End If

		'U1 U2判定

		If IPURAS = 1 Then
			CriticalValues(1) = 2.0354! : CriticalValues(2) = 1.9856! : CriticalValues(3) = 1.9192! : CriticalValues(4) = 1.8762! : CriticalValues(5) = 1.8227! : CriticalValues(6) = 1.7507! : CriticalValues(7) = 1.6476! : CriticalValues(8) = 1.5883! : CriticalValues(9) = 1.5094! : CriticalValues(10) = 1.4578! : CriticalValues(11) = 1.3932! : CriticalValues(12) = 1.3069! : CriticalValues(13) = 1.2509! : CriticalValues(14) = 1.1798! : CriticalValues(15) = 1.0848! : CriticalValues(16) = 0.9442! : CriticalValues(17) = 0.9062! : CriticalValues(18) = 0.8634! : CriticalValues(19) = 0.8134! : CriticalValues(20) = 0.7547! : CriticalValues(21) = 0.6858! : CriticalValues(22) = 0.5951! : CriticalValues(23) = 0.4769! : CriticalValues(24) = 0.3045! : CriticalValues(25) = 0.0!
		Else
			CriticalValues(1) = 2.035! : CriticalValues(2) = 1.985! : CriticalValues(3) = 1.9184! : CriticalValues(4) = 1.8753! : CriticalValues(5) = 1.8215! : CriticalValues(6) = 1.7499! : CriticalValues(7) = 1.645! : CriticalValues(8) = 1.5849! : CriticalValues(9) = 1.5047! : CriticalValues(10) = 1.452! : CriticalValues(11) = 1.386! : CriticalValues(12) = 1.2967! : CriticalValues(13) = 1.238! : CriticalValues(14) = 1.163! : CriticalValues(15) = 1.0614! : CriticalValues(16) = 0.9062! : CriticalValues(17) = 0.8634! : CriticalValues(18) = 0.8134! : CriticalValues(19) = 0.7547! : CriticalValues(20) = 0.6858! : CriticalValues(21) = 0.5951! : CriticalValues(22) = 0.4769! : CriticalValues(23) = 0.3045! : CriticalValues(24) = 0.0! : CriticalValues(25) = -2.0!
		End If

		For RowIndex = 1 To IKEIN
100:
			' Reset on every pass, including retries that jump back to label 100.
			F = 0.0 : Y0 = 0.0 : IN2 = 0
			D = 0.0
			For ColumnIndex = 1 To INENR
				If URYO(RowIndex, ColumnIndex) > 0 Then
					D = D + System.Math.Log(URYO(RowIndex, ColumnIndex)) / System.Math.Log(10.0)
				End If
			Next ColumnIndex
			If INENR <> 0 Then
				MeanLogValues(RowIndex) = D / INENR
			End If
			GeometricMeans(RowIndex) = System.Math.Pow(10.0, MeanLogValues(RowIndex))
			For ColumnIndex = ICNT To INENR
				' Estimates the upper bound as g = x0 (1 + (x0 - x_i)(x0 - x_j) / (x_i x_j -
				' x0²)). With x_i = 40, x_j = 20 and x0 = 30, the ratio is (-10)(10) / (800 - 900)
				' = 1, so g = 60.
				If URYO(RowIndex, ColumnIndex) * URYO(RowIndex, INENR - ColumnIndex + 1) - GeometricMeans(RowIndex) * GeometricMeans(RowIndex) <> 0 Then
					BS = GeometricMeans(RowIndex) * (1 + ((GeometricMeans(RowIndex) - URYO(RowIndex, ColumnIndex)) * (GeometricMeans(RowIndex) - URYO(RowIndex, INENR - ColumnIndex + 1)) / (URYO(RowIndex, ColumnIndex) * URYO(RowIndex, INENR - ColumnIndex + 1) - GeometricMeans(RowIndex) * GeometricMeans(RowIndex))))
				End If
				' Only positive estimates count. The GoTo leaves the loop once IN1 of them have
				' been averaged.
				If BS > 0 Then
					F = F + BS
					IN2 = IN2 + 1
					If IN2 = IN1 Then
						GoTo 200
					End If
				End If
			Next ColumnIndex
200:
			' If no estimate was positive, IN2 is 0 and the stored bound is left as it was.
			If IN2 <> 0 Then
				BoundsThree(RowIndex) = F / IN2
			End If
			If BoundsThree(RowIndex) - GeometricMeans(RowIndex) <> 0 Then
				' c = x0 / (g - x0). With g = 60 and x0 = 30, c = 1 and G = log10 1 = 0.
				SecondMeanOfLogs(RowIndex) = GeometricMeans(RowIndex) / (BoundsThree(RowIndex) - GeometricMeans(RowIndex))
			End If
			' A bound below the geometric mean gives G = 0 instead of the log of a negative c.
			If BoundsThree(RowIndex) < GeometricMeans(RowIndex) Then
				G = 0.0
			Else
				If SecondMeanOfLogs(RowIndex) > 0 Then
					G = System.Math.Log(SecondMeanOfLogs(RowIndex)) / System.Math.Log(10.0)
				End If
			End If
			For ColumnIndex = 1 To INENR
				' A zero value, or one at or above the bound, leaves x / (g - x) undefined, so its
				' term is set to 0.
				If URYO(RowIndex, ColumnIndex) = 0 Or BoundsThree(RowIndex) <= URYO(RowIndex, ColumnIndex) Then
					GG = 0.0
				Else
					' GG = log10(x / (g - x)). For x = 40 and g = 60 this is log10 2 ≈ 0.301.
					GG = System.Math.Log(URYO(RowIndex, ColumnIndex) / (BoundsThree(RowIndex) - URYO(RowIndex, ColumnIndex))) / System.Math.Log(10.0)
				End If
				Y0 = Y0 + (GG - G) * (GG - G)
			Next ColumnIndex

			' A zero spread means every term matched G. The row is recomputed with the pair scan
			' starting one column later, until ICNT reaches INENR.
			If Y0 <= 0 And ICNT < INENR Then
				ICNT = ICNT + 1
				GoTo 100
			End If

			If 2 * Y0 / (INENR - 1) > 0 Then
				' ErrorSpread2 = 1 / sqrt(2 Y0 / (n - 1)). For Y0 = 0.5 and n = 25 this is 1 /
				' sqrt(0.04167) ≈ 4.899.
				ErrorSpread2(RowIndex) = 1 / System.Math.Sqrt(2 * Y0 / (INENR - 1))
			End If

			For ColumnIndex = 1 To 25
				If ErrorSpread2(RowIndex) <> 0 Then
					Y2Y = System.Math.Pow(10.0, CriticalValues(ColumnIndex) / ErrorSpread2(RowIndex))
				End If
				If 1 + SecondMeanOfLogs(RowIndex) * Y2Y <> 0 Then
					' Inverts log10(x / (g - x)) = log10 c + entry / ErrorSpread2 to x = c y g /
					' (1 + c y). With c = 1, y = 2 and g = 60 this returns 40, matching the GG
					' example above.
					EstimateTable5(RowIndex, ColumnIndex) = SecondMeanOfLogs(RowIndex) * Y2Y * BoundsThree(RowIndex) / (1 + SecondMeanOfLogs(RowIndex) * Y2Y)
				End If
			Next ColumnIndex
		Next RowIndex
	End Sub

	Public Sub KSUB5(ByRef B As Single, ByRef W1 As Single, ByRef W2 As String, ByRef Y0 As Single, ByRef Y1Y As Single, ByRef Y2Y As Single, ByRef G As Single, ByRef D As Single, ByRef e As Single, ByRef F As Single, ByRef V As Single, ByRef S As Single, ByRef X As Single, ByRef A2 As Single, ByRef X01 As Single, ByRef YYY As Single, ByRef BS As Single, ByRef GG As Single, ByRef GGG As Single, ByRef QA As Single, ByRef VZ As Single, ByRef PNORR As Single, ByRef QNOR As Single, ByRef U As Single, ByRef VD As Single, ByRef AK1 As Single, ByRef AK2 As Single, ByRef U1 As Single, ByRef FJ As Single, ByRef Tdmy As Single, ByRef W5 As Single, ByRef SX As Single, ByRef D1 As Single, ByRef D2 As Single, ByRef D3 As Single, ByRef D4 As Single, ByRef TANI As Single, ByRef SSY As Single, ByRef IN1 As Integer, ByRef IN2 As Integer)
		' FJ counts down from 12, so both continued fractions are evaluated from the innermost of
		' twelve terms outward.
		FJ = 12.0
		QNOR = 0.0
		' The tail is computed for |U| and mirrored at the end. The results are written to the
		' caller's ByRef X, U1, V, S, FJ and QNOR.
		X = System.Math.Abs(U)
		U1 = X * X
		' Past 300, that is |U| above about 17.3, QNOR stays 0 (1 for negative U).
		If U1 <= 300 Then
			' V is the standard normal density at X; 0.398942 is 1 / √(2π).
			V = System.Math.Exp(-0.5 * U1) * 0.398942
			' Below 2.4 the area from 0 to X is built and subtracted from 0.5. From 2.4 up the
			' tail fraction φ / (X + 1 / (X + 2 / (X + ...))) is used instead.
			If X < 2.4 Then
				S = -1.0
				For ISUB = 1 To 12
					If 2 * FJ + 1 + S * QNOR <> 0 Then
						' Term j is j·X² / (2j + 1 ± the previous term), with the sign alternating
						' and starting negative at j = 12.
						QNOR = FJ * U1 / (2 * FJ + 1 + S * QNOR)
					End If
					S = -S
					FJ = FJ - 1.0
				Next ISUB
				If 1 - QNOR <> 0 Then
					' Upper tail as 0.5 - φ(X)·X / (1 - fraction). U = 0 gives 0.5.
					QNOR = 0.5 - V * X / (1 - QNOR)
				End If
			Else
				For ISUB = 1 To 12
					If X + QNOR <> 0 Then
						QNOR = FJ / (X + QNOR)
					End If
					FJ = FJ - 1.0
				Next ISUB
				If X + QNOR <> 0 Then
					QNOR = V / (X + QNOR)
				End If
			End If
		End If
		' QNOR ends as P(Z > U). For example, U = -1 gives 1 - Q(1) ≈ 0.8413.
		If U < 0.0 Then
			QNOR = 1.0 - QNOR
		End If
	End Sub

	Public Sub KSUB6(ByRef B As Single, ByRef W1 As Single, ByRef W2 As String, ByRef Y0 As Single, ByRef Y1Y As Single, ByRef Y2Y As Single, ByRef G As Single, ByRef D As Single, ByRef e As Single, ByRef F As Single, ByRef V As Single, ByRef S As Single, ByRef X As Single, ByRef A2 As Single, ByRef X01 As Single, ByRef YYY As Single, ByRef BS As Single, ByRef GG As Single, ByRef GGG As Single, ByRef QA As Single, ByRef VZ As Single, ByRef PNORR As Single, ByRef QNOR As Single, ByRef U As Single, ByRef VD As Single, ByRef AK1 As Single, ByRef AK2 As Single, ByRef U1 As Single, ByRef FJ As Single, ByRef Tdmy As Single, ByRef W5 As Single, ByRef SX As Single, ByRef D1 As Single, ByRef D2 As Single, ByRef D3 As Single, ByRef D4 As Single, ByRef TANI As Single, ByRef SSY As Single, ByRef IN1 As Integer, ByRef IN2 As Integer)
		' QA becomes the smaller of p and 1 - p, with p taken from ProbabilityValues at the global
		' ColumnIndex.
		QA = 1.0 - ProbabilityValues(ColumnIndex)
		If 1.0 - ProbabilityValues(ColumnIndex) > 0.5 Then
			QA = ProbabilityValues(ColumnIndex)
		End If
		' QA must lie in (0, 0.5]. At 0, VZ keeps whatever it held before.
		If QA > 0 Then
			If -2 * System.Math.Log(QA) > 0 Then
				VZ = System.Math.Sqrt(-2 * System.Math.Log(QA))
			End If
		End If
		' A rational first guess for the upper-tail quantile. For p = 0.9, QA = 0.1, VZ =
		' sqrt(4.6052) ≈ 2.146 and PNORR ≈ 2.146 - 2.888 / 3.336 ≈ 1.280.
		PNORR = VZ - ((0.27061 * VZ + 2.30753) / ((0.04481 * VZ + 0.99229) * VZ + 1.0))
		U = PNORR
		' KSUB5 returns Q(PNORR) in QNOR and overwrites the shared ByRef variables and ISUB.
		Call KSUB5(B, W1, W2, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, D1, D2, D3, D4, TANI, SSY, IN1, IN2)
		VD = QNOR - QA
		' One Newton step: the derivative of Q is -φ, so adding (Q - QA) / φ moves 1.280 to about
		' 1.2816.
		PNORR = PNORR + VD / (0.398942 * System.Math.Exp(-0.5 * PNORR * PNORR))
		' Below p = 0.5 the sign flips, so PNORR is the z with P(Z ≤ z) = p. For example, p = 0.1
		' gives about -1.28.
		If 1.0 - ProbabilityValues(ColumnIndex) > 0.5 Then
			PNORR = -PNORR
		End If
	End Sub

	' ****リットンループ
	Function RitSekiBun1(ByVal U As Single) As Single
		Dim YB As Single
		Dim Yhalf As Single
		Dim YI As Single
		Dim YO As Single
		Dim K As Single
		Dim L As Long
		Dim X As Single
		Dim A1 As Single
		Dim NDiv As Single
		Dim Dx As Single
		Dim Yp As Single

		' The limits are ordered so that Dx is never negative. A negative U therefore yields the
		' same positive area as -U.
		If U < 0 Then
			A1 = U
			X = 0
		Else
			A1 = 0
			X = U
		End If

		' Each pass adds 10 strips. The first pass only stores its estimate; later passes stop
		' once successive estimates differ by 0.0001 or less.
		NDiv = 10
		Do
			K = K + 1
			If NDiv <> 0 Then
				Dx = (X - A1) / NDiv
			End If

			YI = 0.0
			YO = 0.0
			For L = 1 To NDiv
				Yp = A1 + Dx * (L - 1)
				' The mean of the left and right Riemann sums is the trapezoid rule.
				YI = YI + Math.Exp(-Math.Pow(Yp, 2) / 2) * Dx
				Yp = A1 + Dx * L
				YO = YO + Math.Exp(-Math.Pow(Yp, 2) / 2) * Dx
			Next L
			Select Case K
				Case 1
					Yhalf = (YI + YO) / 2.0
				Case Is >= 2
					YB = (YI + YO) / 2.0
					If Math.Abs(Yhalf - YB) <= 0.0001 Then Exit Do
					Yhalf = YB
			End Select
			NDiv = NDiv + 10
		Loop
		' Returns √(2π)(Φ(|U|) - 0.5) to about 1e-4; U = 1 gives about 0.8556. U = 0 gives Dx = 0
		' and returns 0 on the second pass.
		RitSekiBun1 = YB
	End Function

	''' <summary>
	''' Same scheme as RitSekiBun1 with exp(-t²), so the result is about (√π / 2)·erf(|U|). U = 1
	''' gives about 0.7468.
	''' </summary>
	Function RitSekiBun2(ByVal U As Single) As Single
		Dim B As Single
		Dim Ahalf As Single
		Dim Ai As Single
		Dim Ao As Single
		Dim K As Single
		Dim L As Long
		Dim X As Single
		Dim A1 As Single
		Dim NDiv As Single
		Dim Dx As Single
		Dim Yp As Single

		If U < 0 Then
			A1 = U
			X = 0
		Else
			A1 = 0
			X = U
		End If

		NDiv = 10
		Do
			K = K + 1
			If NDiv <> 0 Then Dx = (X - A1) / NDiv

			Ai = 0
			Ao = 0
			For L = 1 To NDiv
				Yp = A1 + Dx * (L - 1)
				Ai = Ai + Math.Exp(-Math.Pow(Yp, 2)) * Dx
				Yp = A1 + Dx * L
				Ao = Ao + Math.Exp(-Math.Pow(Yp, 2)) * Dx
			Next L

			Select Case K
				Case 1
					Ahalf = (Ai + Ao) / 2.0
				Case Is >= 2
					B = (Ai + Ao) / 2.0
					If Math.Abs(Ahalf - B) <= 0.0001 Then Exit Do
					Ahalf = B
			End Select

			NDiv = NDiv + 10

		Loop

		RitSekiBun2 = B

	End Function

	Function SolveRitU1(ByVal W1 As Single) As Single

		Dim U1 As Single
		Dim Y1 As Single
		Dim Y2 As Single
		Dim Yhalf As Single
		Dim K As Single
		Dim Y3 As Single

		' The target makes Φ(U) - 0.5 = W1, so W1 must lie in [0, 0.5) for a root inside [0, 10].
		' W1 = 0.3413 gives U ≈ 1.
		Y3 = W1 * Math.Sqrt(6.283185308)
		Y1 = 0
		Y2 = 10
		' The integral grows with U, so a result below the target moves the lower end up and one
		' above it moves the upper end down. The loop stops at the tolerance or after 100
		' halvings, whichever comes first.
		Do
			U1 = (Y1 + Y2) / 2
			Yhalf = RitSekiBun1(U1)
			If Math.Abs(Yhalf - Y3) <= 0.00000000001 Then
				Yhalf = 0
				Exit Do
			End If
			If Yhalf < Y3 Then
				Y1 = U1
			Else
				Y2 = U1
			End If
			K = K + 1
		Loop Until K >= 100
		SolveRitU1 = U1
	End Function

	Function SolveRitU2(ByVal W2 As Single) As Single

		Dim U1 As Single
		Dim Y1 As Single
		Dim Y2 As Single
		Dim Yhalf As Single
		Dim K As Single
		Dim Y3 As Single

		' The target makes erf(U) = 1 - 2·W2, so W2 belongs in (0, 0.5]. W2 ≈ 0.0786 gives a
		' target of 0.8427 and U ≈ 1; W2 = 0.5 drives U toward 0.
		Y3 = (1 - 2 * W2) * Math.Sqrt(3.141592654) / 2
		Y1 = 0
		Y2 = 10
		Do
			U1 = (Y1 + Y2) / 2
			Yhalf = RitSekiBun2(U1)
			If Math.Abs(Yhalf - Y3) <= 0.00000000001 Then
				Yhalf = 0
				Exit Do
			End If
			If Yhalf < Y3 Then
				Y1 = U1
			Else
				Y2 = U1
			End If
			K = K + 1
		Loop Until K >= 100
		SolveRitU2 = U1
	End Function

	''' <summary>
	''' SETERASE = 1 allocates fresh zeroed arrays, but for the Gumbel table and the probability
	''' paper, and discards any earlier results. Any other value shrinks every array to one element
	''' and clears RYNAME and FilePath. Bounds are inclusive and the analysis indexes from 1, so 30
	''' rows and 200 columns are the limits.
	''' </summary>
	Sub ResizeArrays(ByVal SETERASE As Single)
		' Only exactly 1 allocates; 0 or any other value takes the clearing branch.
		If SETERASE = 1 Then
			ReDim EraNames(30, 200)
			ReDim URYO(30, 200)
			ReDim FormulaTable(5, 25)
			ReDim RowNames(25)
			ReDim GroupNames(25)
			ReDim SuperGroupNames(25)
			ReDim ACOM(6) 'クリップボードへのコメントコピー
			ReDim ACOM2(6)
			ReDim RITRI(25, 1440)
			ReDim ICOLR(7)
			ReDim ISTYLER(7)
			ReDim LineWidths2(7) '2003.4.8
			ReDim ISTR(9) '2003.4.8
			ReDim RITU(25) '2003.4.8
			ReDim ItemPositions(25) '2003.10.21
			' Replaces the array just allocated with 26 elements, indexes 0 to 25, each holding 2.
			ItemPositions = System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Repeat(2!, 26)) '2003.4.8
			ReDim PlaceholderCounts(66) '2003.10.21
			ReDim LogValues(15) '2003.10.23
			ReDim ZoomFactors(15) '2003.10.23
			ReDim CValues(200) '2003.10.23
			ReDim CoefficientsCd(200) '2003.10.23
			ReDim PNOR(200) '2003.10.23
			ReDim EstimateTable1(30, 25) '2003.10.23
			ReDim EstimateTable2(30, 25) '2003.10.23
			ReDim EstimateTable3(30, 25) '2003.10.23
			ReDim EstimateTable4(30, 25) '2003.10.23
			ReDim EstimateTable5(30, 25) '2003.10.23
			ReDim BaseValues(30) '2003.10.21
			ReDim SlopeValues(30) '2003.10.21
			ReDim InterceptValues(30) '2003.10.21
			ReDim Angles(30) '2003.10.21
			ReDim BoundsTwo(30) '2003.10.21
			ReDim BoundsThree(30) '2003.10.21
			ReDim MeanLogValues(30) '2003.10.21
			ReDim CubeValues(5, 30, 25) '2003.10.21
			ReDim RITT(25) '2003.10.21
			ReDim GeometricMeans(30) '2003.10.21
			ReDim CriticalValues(25) '2003.10.21
			ReDim BestColumnIndex(25) '2003.4.10
			ReDim BestRowIndex(25) '2003.4.10
			ReDim ProbabilityValues(25) '2003.4.10
			ReDim HFormulas(25) '2003.4.10
			ReDim RSIKI(25) '2003.4.10
			ReDim ReducedMeans(66) '2003.4.10
			ReDim ReducedVariates(25) '2003.4.10
			ReDim ReducedDeviations(66) '2003.4.11
			ReDim MeanOfLogs(30) '2003.4.11
			ReDim SecondMeanOfLogs(30) '2003.4.11
			ReDim ErrorSpread1(30) '2003.4.11
			ReDim ErrorSpread2(30) '2003.4.11
			ReDim ErrorSpread3(30) '2003.4.11
			ReDim TimeRecords(25) '2003.4.12
			ReDim RITRA(25) '2003.4.12
			ReDim RITRB(25) '2003.4.12
			ReDim CellNumbers(35) '2003.5.7
			ReDim CellTypes(35) '2003.5.8
			ReDim CellFlags(35) '2003.5.8
			ReDim CellUnits(35) '2003.5.8
			ReDim CellOffsetY(35) '2003.5.8
			ReDim CSS(35) '2003.5.9
			ReDim CellUnitScale(30) '2003.5.9
			ReDim CellOffsetX(30) '2003.5.9
			' Gumbel's reduced mean and deviation for the sample sizes KSUB2 looks up: 10 to 60
			' years, then every 10 up to 200. Each is the mean and the population deviation of
			' -ln(-ln(i / (n + 1))) for i = 1 to n.
			For TableRow As Integer = 1 To 65
				' Rows 1 to 51 map to sizes 10 to 60, and rows 52 to 65 to 70, 80 and so on up to
				' 200. Row 52, for example, gives 60 + 10 = 70.
				Dim SampleSize As Integer = If(TableRow <= 51, TableRow + 9, 60 + (TableRow - 51) * 10)
				Dim SumY As Double = 0, SumYY As Double = 0
				For Rank As Integer = 1 To SampleSize
					' i / (n + 1) lies strictly between 0 and 1, so both logs are defined. For n =
					' 10 and i = 1, -ln(-ln(1/11)) ≈ -0.8746.
					Dim Reduced As Double = -Math.Log(-Math.Log(Rank / (SampleSize + 1)))
					SumY += Reduced : SumYY += Reduced * Reduced
				Next
				' Stores n beside its row so a lookup by sample size can find the row.
				PlaceholderCounts(TableRow) = SampleSize
				ReducedMeans(TableRow) = SumY / SampleSize
				ReducedDeviations(TableRow) = Math.Sqrt(SumYY / SampleSize - (SumY / SampleSize) ^ 2)
			Next
			' The probability paper of the exceedance graphs, rows from top to bottom: return period T
			' and non-exceedance F (%), its standard normal variate U to two decimals, as U0 = -3.09 of
			' the bottom row, and its height 350 - (U + 3.09) / 0.1 * 5, the scale the curves are drawn
			' to. CSS marks the 25 rows of RITT's periods, in RITT's order, for the Gumbel points (the
			' bottom row stands for 1 year); CellNumbers 1 draws a row's line and labels. Columns are 1
			' to 1000 mm at log10 of the value.
			Dim PaperT() As Single = {5000, 1000, 500, 400, 300, 250, 200, 150, 100, 80, 60, 50, 40, 30, 25, 20, 15, 10, 9, 8, 7, 6, 5, 4, 3, 2, 1.67!, 1.43!, 1.25!, 1.11!, 1.05!, 1.02!, 1.01!, 1.005!, 1}
			Dim PaperF() As Single = {99.98!, 99.9!, 99.8!, 99.75!, 99.667!, 99.6!, 99.5!, 99.333!, 99, 98.75!, 98.333!, 98, 97.5!, 96.667!, 96, 95, 93.333!, 90, 88.889!, 87.5!, 85.714!, 83.333!, 80, 75, 66.667!, 50, 40, 30, 20, 10, 5, 2, 1, 0.5!, 0.1!}
			Dim PaperX() As Single = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 12, 14, 16, 18, 20, 25, 30, 35, 40, 50, 70, 100, 120, 150, 200, 250, 300, 400, 500, 1000}
			For PaperRow As Integer = 1 To 35
				CellTypes(PaperRow) = PaperT(PaperRow - 1) : CellFlags(PaperRow) = PaperF(PaperRow - 1)
				' F = 99.9 gives |0.999 - 0.5| = 0.499, so U ≈ 3.09 and the height is 350 - 6.18 /
				' 0.1 × 5 = 41. F = 50 gives sign 0, U = 0 and a height of 195.5.
				CellUnits(PaperRow) = Math.Round(Math.Sign(PaperF(PaperRow - 1) - 50) * SolveRitU1(Math.Abs(PaperF(PaperRow - 1) / 100 - 0.5)), 2)
				CellOffsetY(PaperRow) = 350 - (CellUnits(PaperRow) + 3.09) / 0.1 * 5
				' Rows 3 to 26 plus row 35 make the 25 marked rows.
				CSS(PaperRow) = If(PaperRow < 3 Or (PaperRow > 26 And PaperRow < 35), 0, 1)
				' The listed rows carry return periods 5000, 1000, 100, 50, 20, 10, 5, 2, 1.43,
				' 1.11, 1.01 and 1.
				CellNumbers(PaperRow) = If(Array.IndexOf({1, 2, 9, 12, 16, 18, 23, 26, 28, 30, 33, 35}, PaperRow) >= 0, 1, 0)
			Next
			For PaperColumn As Integer = 1 To 30
				' 1 mm maps to 0, 10 mm to 1 and 1000 mm to 3.
				CellUnitScale(PaperColumn) = PaperX(PaperColumn - 1) : CellOffsetX(PaperColumn) = Math.Log10(PaperX(PaperColumn - 1))
			Next
		Else
			RYNAME = ""
			FilePath = ""
			' Every array keeps only index 0, so KSUB3, KSUB4 and anything that indexes from 1
			' throw until ResizeArrays(1) runs again.
			ReDim EraNames(0, 0)
			ReDim URYO(0, 0)
			ReDim FormulaTable(0, 0)
			ReDim RowNames(0)
			ReDim GroupNames(0)
			ReDim SuperGroupNames(0)
            ReDim ACOM(0) 'クリップボードへのコメントコピー
            ReDim ACOM2(0)
            ReDim RITRI(0, 0)
            ReDim ICOLR(0)
            ReDim ISTYLER(0)
            ReDim LineWidths2(0) '2003.4.8
            ReDim ISTR(0) '2003.4.8
            ReDim RITU(0) '2003.4.8
            ReDim ItemPositions(0) '2003.10.21
            ReDim PlaceholderCounts(0) '2003.10.21
            ReDim LogValues(0) '2003.10.23
            ReDim ZoomFactors(0) '2003.10.23
            ReDim CValues(0) '2003.10.23
            ReDim CoefficientsCd(0) '2003.10.23
            ReDim PNOR(0) '2003.10.23
            ReDim EstimateTable1(0, 0) '2003.10.23
            ReDim EstimateTable2(0, 0) '2003.10.23
            ReDim EstimateTable3(0, 0) '2003.10.23
            ReDim EstimateTable4(0, 0) '2003.10.23
            ReDim EstimateTable5(0, 0) '2003.10.23
            ReDim BaseValues(0) '2003.10.21
            ReDim SlopeValues(0) '2003.10.21
            ReDim InterceptValues(0) '2003.10.21
            ReDim Angles(0) '2003.10.21
            ReDim BoundsTwo(0) '2003.10.21
            ReDim BoundsThree(0) '2003.10.21
            ReDim MeanLogValues(0) '2003.10.21
            ReDim CubeValues(0, 0, 0) '2003.10.21
            ReDim RITT(0) '2003.10.21
            ReDim GeometricMeans(0) '2003.10.21
            ReDim CriticalValues(0) '2003.10.21
            ReDim BestColumnIndex(0) '2003.4.10
            ReDim BestRowIndex(0) '2003.4.10
            ReDim ProbabilityValues(0) '2003.4.10
            ReDim HFormulas(0) '2003.4.10
            ReDim RSIKI(0) '2003.4.10
            ReDim ReducedMeans(0) '2003.4.10
            ReDim ReducedVariates(0) '2003.4.10
            ReDim ReducedDeviations(0) '2003.4.11
            ReDim MeanOfLogs(0) '2003.4.11
            ReDim SecondMeanOfLogs(0) '2003.4.10
            ReDim ErrorSpread1(0) '2003.4.11
            ReDim ErrorSpread2(0) '2003.4.11
            ReDim ErrorSpread3(0) '2003.4.11
            ReDim TimeRecords(0) '2003.4.12
            ReDim RITRA(0) '2003.4.12
            ReDim RITRB(0) '2003.4.12
            ReDim CellNumbers(0) '2003.5.7
            ReDim CellTypes(0) '2003.5.8
            ReDim CellFlags(0) '2003.5.8
            ReDim CellUnits(0) '2003.5.8
            ReDim CellOffsetY(0) '2003.5.8
            ReDim CSS(0) '2003.5.9
            ReDim CellUnitScale(0) '2003.5.9
            ReDim CellOffsetX(0) '2003.5.9
        End If
    End Sub

	'ADDFN に含まれる ADDSANM が存在しない場合は加える
	Public Sub Add_Kakucyousi(ByRef ADDFN As String, ByVal ADDSANM As String)
		Dim i As Integer
		Dim TORE As Integer

		' The test compares four characters, so only three-letter extensions match here. Longer
		' ones such as "run.xlsx" with "xlsx" fall through, are stripped and added again, and end
		' up unchanged.
		If UCase(Right(ADDFN, 4)) = "." + UCase(ADDSANM) Then
		Else
			' A trailing dot only needs the extension appended.
			If Right(ADDFN, 1) = "." Then
				ADDFN = ADDFN + ADDSANM
			Else 'ADDFN の末尾が.でないとき
				i = 0
				' Looks back at most five characters for the nearest dot. For "data.txt" with
				' "csv" the dot is found at TORE = 4, so i = 5 and the result is "data.csv".
				For TORE = 1 To System.Math.Min(5, Len(ADDFN))
					If Mid(ADDFN, Len(ADDFN) - TORE + 1, 1) = "." Then
						i = Len(ADDFN) - TORE + 1 '拡張子を除去
						Exit For
					End If
				Next TORE
				If Not i = 0 Then
					ADDFN = Left(ADDFN, i - 1) '.がファイル名中にあるとき
				End If
				' A name with no dot in its last five characters just gets the extension. An empty
				' name becomes "." followed by the extension.
				ADDFN = ADDFN + "." + ADDSANM
			End If
		End If
	End Sub

	'単精度実数の剰余を求める
	Public Function SingleMod(ByVal ST1 As Single, ByVal ST2 As Single) As Integer
		Dim bunkatu As Single
		' A divisor of zero or below gives a quotient of 0, which counts as no remainder.
		If ST2 > 0 Then
			bunkatu = ST1 / ST2
		Else
			bunkatu = 0
		End If

		' For example, 7.5 and 2.5 give 3 and return 0, while 7 and 2 give 3.5 and return 1.
		If Int(bunkatu) = bunkatu Then
			SingleMod = 0 '剰余なし
		Else
			SingleMod = 1 '剰余あり
		End If
	End Function

	''' <summary>
	''' A single shared instance, created on the first Getting call. Creating it fills
	''' JapaneseCalendars once.
	''' </summary>
	Public Class EraCalendarLoader
		' 平成を追加した和暦クラス

		Private _japaneseCulture As Object
		Private Shared _instance As EraCalendarLoader

		Private Sub New()
			' False turns off user overrides, so parsing and formatting use the built-in ja-JP
			' settings.
			_japaneseCulture = New System.Globalization.CultureInfo("ja-JP", False)
			LoadEras()
		End Sub

		Public Shared Function Getting() As EraCalendarLoader
			If _instance Is Nothing Then _instance = New EraCalendarLoader()
			Return _instance
		End Function

		Private Sub LoadEras()

			' _japaneseCulture is typed Object, so this and the calls below are late-bound under
			' Option Strict Off.
			_japaneseCulture.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()

			' Tries every letter A to Z as an era prefix. Letters whose parse fails are skipped by
			' the Catch.
			For CharCode As Integer = 65 To 90
				Dim EmpireName As String = Chr(CharCode)
				Dim EmpireStartDate As Date
				Try
					If EmpireName = "M" Then
						EmpireStartDate = DateTime.Parse(EmpireName & "01.09.08", _japaneseCulture, System.Globalization.DateTimeStyles.None)
					Else
						If EmpireName = "Z" Then
							EmpireStartDate = DateTime.Parse(EmpireName & "01.01.01", _japaneseCulture, System.Globalization.DateTimeStyles.None)
						Else
							EmpireStartDate = DateTime.Parse(EmpireName & "01.01.01", _japaneseCulture, System.Globalization.DateTimeStyles.None)
						End If
					End If
				Catch ex As System.Exception
					Continue For
				End Try

				' 元号開始から１年後
				EmpireStartDate = EmpireStartDate.AddYears(1)

				' "gg" formats the era name of the shifted date under the Japanese calendar.
				Dim EraName As String = EmpireStartDate.ToString("gg", _japaneseCulture)

				' An era already listed under another letter is not added again; the first letter
				' that reaches it keeps it.
				If JapaneseCalendars.Where(Function(cal) cal.EraName = EraName).Count = 0 Then
					Dim StructureJapaneseCalendar As New LocalJapaneseCalendar(EmpireName, EraName, EmpireStartDate)
					JapaneseCalendars.Add(StructureJapaneseCalendar) ' 元号追加
				End If

			Next

			' The sort orders the entries through LocalJapaneseCalendar.CompareTo, that is, by
			' StartDate.
			JapaneseCalendars.Sort()
		End Sub

	End Class

	''' <summary>
	''' One era entry: the letter that parsed, the formatted era name, and the parsed date moved one
	''' year later.
	''' </summary>
	Public Structure LocalJapaneseCalendar
		Implements IComparable

		Public _Signature As String '年号頭文字
		Public EraName As String '元号名称（昭和、平成など）
		Public StartDate As DateTime '西暦（1900/1/1）

		Public Sub New(ByVal Signature As String, ByVal Era As String, ByVal AD As DateTime)
			_Signature = Signature
			EraName = Era
			StartDate = AD
		End Sub

		Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
			' obj is accessed late-bound, so it must expose a StartDate member.
			Return Me.StartDate.CompareTo(obj.StartDate)
		End Function

	End Structure

	''' <summary>
	''' A value type: assigning it copies all seven fields.
	''' </summary>
	Public Structure PrintOutType

		Public defFlag As Boolean
		Public YokoMax As Single
		Public UryoMax As Single
		Public SuiiMax As Single
		Public SuiiMin As Single
		Public RyuRyoMax As Single
		Public SuiiKeta As Integer

	End Structure

End Module
End Namespace

Namespace RainStrength
Public Class ErrorMessages

	''' <summary>
	''' Each entry is a two-element array, with the code at index 0 and the message text at index 1.
	''' </summary>
	Public Shared ERR_001() As String = {"ERR001", "Microsoft Print To PDF が見つかりませんでした。全印刷から適切なプリンタを選択してください。"}
	Public Shared ERR_002() As String = {"ERR002", "Microsoft XPS Document Writer が見つかりませんでした。全印刷から適切なプリンタを選択してください。"}

End Class
End Namespace

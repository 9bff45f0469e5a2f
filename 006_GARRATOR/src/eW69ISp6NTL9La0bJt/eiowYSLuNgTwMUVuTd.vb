Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class eiowYSLuNgTwMUVuTd
        Inherits System.ComponentModel.LicenseProvider

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Shared Sub New()
            ' firstBytes and secondBytes start as Nothing and get storage only inside the loop:
            ' firstBytes at state 351 with 16 elements, secondBytes at state 277 with 32. Every
            ' state that writes an element must be reached after its buffer's allocation state, or
            ' it throws NullReferenceException.
            Dim firstBytes As Byte() = Nothing
            ' firstValue and secondValue carry a number from the state that computes it to the
            ' later state that stores it. For example, state 14 sets firstValue to 143 - 47 = 96,
            ' and state 326 then stores 96 into firstBytes(4). Splitting such a pair, or putting a
            ' state between them that reassigns the same variable, changes the stored byte.
            Dim firstValue As Integer = 0
            Dim secondBytes As Byte() = Nothing
            Dim secondValue As Integer = 0
            ' The walk always starts at 99, which creates the first Object instance. The only exit
            ' is state 355, whose Return ends the constructor. Every other case assigns a new
            ' state, so the loop ends only by reaching 355 or by an exception.
            Dim state As Integer = 99
            ' Each pass runs exactly one case and then sets the next state. The order of the
            ' writes is therefore fixed by the chain of state numbers, not by the order in which
            ' the cases appear in the text.
            Do While True
                ' Many element indexes are written more than once along the chain, and the last
                ' write reached is the value that stays. Removing or reordering a case that looks
                ' redundant can therefore change a stored byte.
                Select Case state
                    ' This state belongs to the run 263 -> 20 -> 28 -> 277. That run clears two
                    ' flags and sets the empty array immediately before secondBytes is allocated,
                    ' so the flags are already False when the 32-byte buffer is filled.
                    Case 20
                        eeyDtfJ854 = False
                        state = 28
                    Case 204
                        ' 226 - 75 = 151. Like every write into the buffers, this one goes through
                        ' CByte, which accepts only 0 to 255. The arithmetic is done in Integer
                        ' first, so only the final sum has to fit.
                        firstBytes(6) = CByte(226 - 75)
                        state = 341
                    Case 82
                        firstBytes(11) = CByte(156 + 12)
                        state = 27
                    Case 192
                        ' Stores the value left by state 250, 205 + 36 = 241. This overwrites
                        ' whatever earlier states put into firstBytes(12).
                        firstBytes(12) = CByte(firstValue)
                        state = 12
                    Case 352
                        e8TKhRCNEQ = False
                        state = 330
                    Case 240
                        secondValue = 117 + 23
                        state = 68
                    Case 169
                        eYdK4CjPhh = False
                        ' Both checks, eUQ2crXuA and ePF3hBWTv, pick the next state. Their results
                        ' therefore decide which of the repeated writes to an index runs last, and
                        ' whether the remaining text fields and flags are cleared along this
                        ' route.
                        If eUQ2crXuA() Then
                            state = 14
                        Else
                            state = 309
                        End If
                    Case 127
                        ' Text fields are reset to the empty string rather than Nothing, so their
                        ' Length reads as 0.
                        ejEKp2XW8H = ""
                        state = 169
                    Case 126
                        secondBytes(17) = CByte(83 + 90)
                        state = 232
                    Case 155
                        ' secondValue here is the one set by state 235, 50 + 56 = 106. Index 19 is
                        ' written again at 137, 287 and 167 along 155 -> 137 -> 287 -> 167, so on
                        ' that route the 106 is replaced three times and 130 + 62 = 192 is what
                        ' stays.
                        secondBytes(19) = CByte(secondValue)
                        state = 137
                    Case 174
                        secondBytes(2) = CByte(secondValue)
                        state = 190
                    Case 120
                        secondValue = 109 - 11
                        state = 202
                    Case 302
                        secondBytes(3) = CByte(secondValue)
                        ' Index 3 receives 90, left by state 135 as 64 + 26. The same index is
                        ' also written at 329, 278, 243 and 33, so the final value depends on
                        ' which of these runs last along the route taken.
                        If eUQ2crXuA() Then
                            state = 154
                        Else
                            state = 161
                        End If
                    Case 29
                        secondValue = 237 - 79
                        state = 174
                    Case 317
                        firstBytes(10) = CByte(53 + 50)
                        state = 95
                    Case 118
                        secondBytes(13) = CByte(55 + 74)
                        state = 102
                    Case 125
                        ' Set to Nothing, unlike the neighbouring text fields, which get the empty
                        ' string. Code reading this field after initialization must allow for
                        ' Nothing.
                        ek7D9w41jj = Nothing
                        state = 245
                    Case 14
                        firstValue = 143 - 47
                        state = 326
                    Case 171
                        firstBytes(8) = CByte(132 - 44)
                        state = 288
                    Case 338
                        secondValue = 75 + 17
                        state = 124
                    Case 191
                        firstValue = 149 - 49
                        state = 183
                    Case 318
                        firstValue = 65 + 93
                        state = 223
                    Case 124
                        secondBytes(4) = CByte(secondValue)
                        state = 273
                    Case 53
                        secondBytes(13) = CByte(secondValue)
                        If Not ePF3hBWTv() Then
                            state = 170
                        Else
                            state = 4
                        End If
                    Case 277
                        ' New Byte(31) gives an upper bound of 31: 32 elements, indexed 0 to 31,
                        ' all 0 until written. Any index above 31 would throw
                        ' IndexOutOfRangeException. No state before this one may write into
                        ' secondBytes.
                        secondBytes = New Byte(31) {}
                        state = 206
                    Case 32
                        secondBytes(17) = CByte(secondValue)
                        state = 208
                    Case 21
                        firstBytes(13) = CByte(170 - 77)
                        state = 2
                    Case 179
                        firstValue = 48 + 122
                        state = 78
                    Case 343
                        firstBytes(4) = CByte(114 + 42)
                        state = 88
                    Case 140
                        secondBytes(11) = CByte(secondValue)
                        state = 142
                    Case 298
                        firstBytes(3) = CByte(194 - 64)
                        state = 304
                    Case 354
                        secondValue = 201 - 67
                        state = 253
                    Case 58
                        secondValue = 40 + 83
                        state = 143
                    Case 36
                        ' firstBytes(12) is also written at 192, 147, 205, 248 and 27. Along 147
                        ' -> 36 -> 248 -> 250 -> 192, the 163 stored first is replaced by 168
                        ' here, then by 100 at 248, and finally by 241 at 192.
                        firstBytes(12) = CByte(252 - 84)
                        state = 248
                    Case 329
                        secondBytes(3) = CByte(secondValue)
                        ' The value is 22, left by state 85 as 41 - 19.
                        state = 313
                    Case 34
                        secondValue = 5 + 61
                        state = 104
                    Case 308
                        ' secondValue was set to 192 - 64 = 128 by state 50. Index 24 is written
                        ' again at 175 -> 187 and at 247 and 123, so later states can replace this
                        ' 128.
                        secondBytes(24) = CByte(secondValue)
                        state = 175
                    Case 353
                        secondValue = 172 - 57
                        state = 260
                    Case 54
                        secondBytes(21) = CByte(179 - 59)
                        state = 196
                    Case 284
                        e2xKm5vqAx = False
                        state = 127
                    Case 2
                        firstValue = 157 - 52
                        state = 40
                    Case 346
                        ' The value is 35, left by state 159 as 22 + 13. Index 15 is written again
                        ' at 70 and 131 if those states are reached afterwards.
                        firstBytes(15) = CByte(firstValue)
                        state = 211
                    Case 182
                        secondBytes(9) = CByte(27 + 49)
                        state = 180
                    Case 132
                        ' firstBytes(0) is written three times along 132 -> 237 -> 0 -> 181 when
                        ' eUQ2crXuA returns False at 237. It receives 85 here, then 122 at state
                        ' 0, then 255 at state 181.
                        firstBytes(0) = CByte(127 - 42)
                        state = 237
                    Case 310
                        secondValue = 209 - 69
                        If eUQ2crXuA() Then
                            state = 325
                        Else
                            state = 199
                        End If
                    Case 112
                        secondValue = 108 + 24
                        state = 257
                    Case 247
                        secondBytes(24) = CByte(57 + 93)
                        state = 123
                    Case 305
                        firstBytes(3) = CByte(133 - 44)
                        state = 249
                    Case 52
                        secondBytes(26) = CByte(secondValue)
                        state = 230
                    Case 278
                        secondBytes(3) = CByte(secondValue)
                        state = 135
                    Case 345
                        secondBytes(10) = CByte(157 - 52)
                        If eUQ2crXuA() Then
                            state = 176
                        Else
                            state = 332
                        End If
                    Case 176
                        secondValue = 44 + 79
                        state = 271
                    Case 66
                        secondValue = 215 - 71
                        If Not ePF3hBWTv() Then
                            state = 338
                        Else
                            state = 52
                        End If
                    Case 79
                        secondBytes(16) = CByte(147 + 57)
                        state = 321
                    Case 80
                        e6dKnZ1llO = ""
                        state = 153
                    Case 7
                        ' Stores 47, left by state 133 as 38 + 9. Index 1 is overwritten at 265,
                        ' 163, 184 and 173, depending on the route taken.
                        firstBytes(1) = CByte(firstValue)
                        If Not ePF3hBWTv() Then
                            state = 301
                        Else
                            state = 265
                        End If
                    Case 242
                        secondBytes(8) = CByte(secondValue)
                        state = 325
                    Case 281
                        ' Stores the value left by state 222, 252 - 84 = 168. States 100 and 101
                        ' then replace it with 136 - 43 = 93.
                        secondBytes(0) = CByte(secondValue)
                        state = 100
                    Case 67
                        firstBytes(6) = CByte(176 - 65)
                        state = 258
                    Case 93
                        secondBytes(20) = CByte(secondValue)
                        state = 229
                    Case 147
                        firstBytes(12) = CByte(244 - 81)
                        If Not eUQ2crXuA() Then
                            state = 36
                        Else
                            state = 327
                        End If
                    Case 327
                        secondBytes(5) = CByte(secondValue)
                        state = 292
                    Case 209
                        secondBytes(23) = CByte(secondValue)
                        If Not ePF3hBWTv() Then
                            state = 13
                        Else
                            state = 81
                        End If
                    Case 255
                        secondBytes(10) = CByte(224 - 119)
                        state = 231
                    Case 319
                        secondBytes(23) = CByte(secondValue)
                        state = 297
                    Case 336
                        firstBytes(13) = CByte(18 + 124)
                        state = 21
                    Case 5
                        secondValue = 96 + 9
                        state = 144
                    Case 128
                        secondBytes(30) = CByte(200 - 66)
                        If ePF3hBWTv() Then
                            state = 59
                        Else
                            state = 236
                        End If
                    Case 236
                        firstValue = 110 - 8
                        state = 173
                    Case 323
                        secondValue = 140 - 46
                        state = 275
                    Case 146
                        secondValue = 211 - 70
                        state = 77
                    Case 294
                        secondValue = 106 + 27
                        state = 105
                    Case 300
                        secondBytes(21) = CByte(secondValue)
                        state = 156
                    Case 196
                        secondValue = 3 + 120
                        state = 300
                    Case 244
                        firstBytes(9) = CByte(222 - 74)
                        If Not eUQ2crXuA() Then
                            state = 347
                        Else
                            state = 256
                        End If
                    Case 256
                        secondBytes(14) = CByte(121 + 38)
                        state = 349
                    Case 85
                        secondValue = 41 - 19
                        state = 329
                    Case 43
                        secondValue = 47 + 23
                        state = 262
                    Case 49
                        secondBytes(16) = CByte(23 + 69)
                        state = 11
                    Case 313
                        secondValue = 176 - 58
                        state = 55
                    Case 229
                        secondValue = 137 - 45
                        state = 38
                    Case 30
                        enuKCq6yyX = False
                        state = 355
                    Case 25
                        secondValue = 94 - 80
                        state = 89
                    Case 290
                        secondBytes(4) = CByte(73 + 56)
                        state = 338
                    Case 143
                        ' The value is 123, left by state 58 as 40 + 83. State 107 also writes
                        ' index 31 before jumping to 58, and states 16, 194 and 301 write it again
                        ' afterwards.
                        secondBytes(31) = CByte(secondValue)
                        state = 285
                    Case 165
                        secondBytes(6) = CByte(180 - 60)
                        state = 266
                    Case 11
                        secondBytes(16) = CByte(25 + 90)
                        state = 294
                    Case 325
                        secondBytes(8) = CByte(154 - 67)
                        state = 162
                    Case 141
                        firstValue = 147 - 49
                        state = 69
                    Case 160
                        eAtD207Ah2 = ""
                        state = 125
                    Case 133
                        firstValue = 38 + 9
                        state = 7
                    Case 65
                        firstBytes(14) = CByte(239 - 79)
                        state = 314
                    Case 62
                        secondValue = 133 - 65
                        state = 254
                    Case 50
                        secondValue = 192 - 64
                        state = 308
                    Case 48
                        secondValue = 222 - 74
                        If ePF3hBWTv() Then
                            state = 107
                        Else
                            state = 76
                        End If
                    Case 76
                        secondBytes(18) = CByte(180 - 60)
                        state = 348
                    Case 314
                        firstBytes(14) = CByte(93 - 90)
                        If eUQ2crXuA() Then
                            state = 320
                        Else
                            state = 159
                        End If
                    Case 215
                        secondValue = 140 - 78
                        state = 108
                    Case 59
                        secondValue = 3 + 38
                        state = 339
                    Case 115
                        secondValue = 124 + 33
                        state = 350
                    Case 166
                        secondValue = 151 - 50
                        If eUQ2crXuA() Then
                            state = 58
                        Else
                            state = 238
                        End If
                    Case 292
                        secondValue = 15 + 121
                        If Not eUQ2crXuA() Then
                            state = 17
                        Else
                            state = 105
                        End If
                    Case 105
                        secondBytes(16) = CByte(secondValue)
                        state = 168
                    Case 61
                        firstBytes(8) = CByte(firstValue)
                        state = 10
                    Case 98
                        ' A new, empty non-generic SortedList. It keeps keys in sort order,
                        ' rejects Nothing as a key, throws on a duplicate key passed to Add, and
                        ' is not safe for concurrent writers.
                        e75DTwuL9k = New System.Collections.SortedList()
                        If Not ePF3hBWTv() Then
                            state = 240
                        Else
                            state = 264
                        End If
                    Case 324
                        secondValue = 113 + 54
                        state = 8
                    Case 45
                        firstBytes(15) = CByte(112 + 12)
                        If Not eUQ2crXuA() Then
                            state = 197
                        Else
                            state = 279
                        End If
                    Case 279
                        ' 106 + 105 = 211, well inside the byte range. State 109 stores it into
                        ' secondBytes(2), which states 174, 306 and 144 also write.
                        secondValue = 106 + 105
                        state = 109
                    Case 95
                        firstValue = 7 + 23
                        state = 83
                    Case 138
                        secondBytes(19) = CByte(105 + 77)
                        state = 176
                    Case 70
                        firstBytes(15) = CByte(firstValue)
                        If eUQ2crXuA() Then
                            state = 55
                        Else
                            state = 203
                        End If
                    Case 148
                        secondBytes(9) = CByte(secondValue)
                        state = 182
                    Case 340
                        secondBytes(11) = CByte(secondValue)
                        If ePF3hBWTv() Then
                            state = 46
                        Else
                            state = 201
                        End If
                    Case 201
                        secondBytes(25) = CByte(secondValue)
                        state = 221
                    Case 180
                        secondValue = 199 - 66
                        state = 75
                    Case 177
                        secondValue = 189 - 63
                        state = 111
                    Case 175
                        secondValue = 0 + 73
                        If ePF3hBWTv() Then
                            state = 187
                        Else
                            state = 188
                        End If
                    Case 188
                        secondBytes(23) = CByte(110 + 71)
                        state = 71
                    Case 342
                        firstBytes(9) = CByte(firstValue)
                        state = 317
                    Case 24
                        secondBytes(28) = CByte(45 + 50)
                        state = 22
                    Case 69
                        firstBytes(9) = CByte(firstValue)
                        state = 244
                    Case 293
                        secondBytes(18) = CByte(secondValue)
                        state = 76
                    Case 119
                        secondBytes(30) = CByte(185 - 117)
                        state = 48
                    Case 350
                        secondBytes(25) = CByte(secondValue)
                        state = 353
                    Case 258
                        firstValue = 59 + 99
                        state = 150
                    Case 297
                        secondBytes(23) = CByte(211 - 70)
                        state = 43
                    Case 88
                        firstValue = 18 + 32
                        state = 157
                    Case 96
                        firstBytes(2) = CByte(35 + 120)
                        state = 305
                    Case 23
                        secondBytes(6) = CByte(106 + 64)
                        state = 267
                    Case 200
                        secondBytes(16) = CByte(secondValue)
                        state = 79
                    Case 107
                        secondBytes(31) = CByte(secondValue)
                        state = 58
                    Case 129
                        secondValue = 107 + 40
                        state = 220
                    Case 47
                        secondBytes(9) = CByte(55 + 40)
                        state = 331
                    Case 63
                        eGuD8DsgLh = ""
                        state = 121
                    Case 110
                        secondValue = 144 - 91
                        state = 209
                    Case 271
                        secondBytes(19) = CByte(secondValue)
                        state = 235
                    Case 18
                        secondBytes(17) = CByte(secondValue)
                        state = 270
                    Case 273
                        secondBytes(4) = CByte(15 + 60)
                        state = 276
                    Case 264
                        ' A second, separate SortedList instance; it shares no entries with
                        ' e75DTwuL9k.
                        ea9DeQLjhX = New System.Collections.SortedList()
                        state = 263
                    Case 150
                        firstBytes(7) = CByte(firstValue)
                        If eUQ2crXuA() Then
                            state = 1
                        Else
                            state = 224
                        End If
                    Case 226
                        secondBytes(12) = CByte(37 + 10)
                        state = 103
                    Case 114
                        secondBytes(26) = CByte(secondValue)
                        state = 139
                    Case 134
                        secondValue = 96 + 79
                        state = 295
                    Case 250
                        firstValue = 205 + 36
                        state = 192
                    Case 164
                        secondValue = 167 - 55
                        state = 72
                    Case 224
                        firstBytes(7) = CByte(59 + 62)
                        state = 212
                    Case 259
                        secondBytes(26) = CByte(secondValue)
                        state = 66
                    Case 44
                        secondValue = 48 + 69
                        If ePF3hBWTv() Then
                            state = 311
                        Else
                            state = 151
                        End If
                    Case 151
                        secondBytes(15) = CByte(98 - 18)
                        If Not eUQ2crXuA() Then
                            state = 289
                        Else
                            state = 184
                        End If
                    Case 184
                        firstBytes(1) = CByte(150 - 50)
                        state = 236
                    Case 337
                        eeNKZUtGyV = ""
                        state = 272
                    Case 137
                        secondBytes(19) = CByte(210 - 70)
                        state = 287
                    Case 187
                        secondBytes(24) = CByte(secondValue)
                        state = 247
                    Case 312
                        ' 213 + 40 = 253, close to the CByte limit. Raising either operand by more
                        ' than 2 would make state 61 or 73 throw OverflowException when storing
                        ' it.
                        firstValue = 213 + 40
                        If Not eUQ2crXuA() Then
                            state = 61
                        Else
                            state = 265
                        End If
                    Case 265
                        ' 244 - 81 = 163. State 163 then replaces it with 153 - 51 = 102, and
                        ' state 184 with 150 - 50 = 100, so on this route index 1 ends at 100
                        ' unless 173 runs later.
                        firstBytes(1) = CByte(244 - 81)
                        state = 163
                    Case 246
                        secondBytes(29) = CByte(237 - 79)
                        If Not ePF3hBWTv() Then
                            state = 236
                        Else
                            state = 25
                        End If
                    Case 64
                        secondValue = 217 - 72
                        state = 259
                    Case 296
                        firstBytes(2) = CByte(33 + 5)
                        If ePF3hBWTv() Then
                            state = 92
                        Else
                            state = 121
                        End If
                    Case 121
                        eDtDzLqI8l = ""
                        If eUQ2crXuA() Then
                            state = 317
                        Else
                            state = 284
                        End If
                    Case 87
                        firstValue = 119 + 90
                        state = 117
                    Case 257
                        secondBytes(22) = CByte(secondValue)
                        If eUQ2crXuA() Then
                            state = 194
                        Else
                            state = 188
                        End If
                    Case 261
                        secondBytes(14) = CByte(secondValue)
                        state = 120
                    Case 276
                        secondValue = 216 - 105
                        If Not ePF3hBWTv() Then
                            state = 305
                        Else
                            state = 97
                        End If
                    Case 227
                        firstBytes(3) = CByte(firstValue)
                        state = 298
                    Case 78
                        ' Stores 170, left by state 179 as 48 + 122. State 318 then loads 65 + 93
                        ' = 158 for firstBytes(6), not for index 5.
                        firstBytes(5) = CByte(firstValue)
                        state = 318
                    Case 3
                        secondBytes(21) = CByte(229 - 76)
                        state = 44
                    Case 181
                        ' 139 + 116 = 255, the largest value CByte accepts. Any larger sum at this
                        ' position would throw OverflowException during type initialization.
                        firstBytes(0) = CByte(139 + 116)
                        state = 133
                    Case 235
                        secondValue = 50 + 56
                        state = 155
                    Case 199
                        secondBytes(1) = CByte(secondValue)
                        state = 195
                    Case 268
                        firstBytes(4) = CByte(firstValue)
                        state = 252
                    Case 84
                        secondValue = 44 + 42
                        state = 293
                    Case 266
                        secondBytes(6) = CByte(59 + 34)
                        state = 23
                    Case 71
                        secondValue = 177 - 59
                        state = 319
                    Case 239
                        secondBytes(15) = CByte(secondValue)
                        state = 299
                    Case 77
                        secondBytes(12) = CByte(secondValue)
                        state = 34
                    Case 131
                        firstBytes(15) = CByte(firstValue)
                        state = 35
                    Case 283
                        firstBytes(14) = CByte(19 + 12)
                        state = 65
                    Case 74
                        secondBytes(22) = CByte(secondValue)
                        If Not eUQ2crXuA() Then
                            state = 177
                        Else
                            state = 159
                        End If
                    Case 159
                        firstValue = 22 + 13
                        state = 346
                    Case 218
                        firstBytes(10) = CByte(145 - 35)
                        state = 152
                    Case 102
                        secondBytes(13) = CByte(161 - 53)
                        If ePF3hBWTv() Then
                            state = 189
                        Else
                            state = 263
                        End If
                    Case 263
                        e3uDRB05ls = False
                        state = 20
                    Case 205
                        firstBytes(12) = CByte(firstValue)
                        state = 147
                    Case 195
                        secondBytes(1) = CByte(228 - 76)
                        state = 215
                    Case 289
                        secondBytes(16) = CByte(36 + 70)
                        state = 49
                    Case 161
                        secondValue = 206 - 68
                        state = 243
                    Case 38
                        secondBytes(20) = CByte(secondValue)
                        state = 214
                    Case 12
                        firstBytes(13) = CByte(23 + 76)
                        If eUQ2crXuA() Then
                            state = 105
                        Else
                            state = 336
                        End If
                    Case 339
                        secondBytes(30) = CByte(secondValue)
                        state = 291
                    Case 91
                        secondValue = 158 - 52
                        If ePF3hBWTv() Then
                            state = 278
                        Else
                            state = 221
                        End If
                    Case 221
                        secondValue = 77 + 14
                        state = 225
                    Case 287
                        secondBytes(19) = CByte(202 - 67)
                        state = 167
                    Case 190
                        secondValue = 182 + 33
                        state = 306
                    Case 304
                        firstBytes(3) = CByte(145 + 74)
                        state = 87
                    Case 92
                        firstValue = 178 - 59
                        If eUQ2crXuA() Then
                            state = 312
                        Else
                            state = 334
                        End If
                    Case 321
                        secondValue = 188 - 62
                        If Not eUQ2crXuA() Then
                            state = 18
                        Else
                            state = 332
                        End If
                    Case 332
                        secondBytes(10) = CByte(32 + 34)
                        state = 303
                    Case 86
                        firstValue = 123 + 91
                        state = 268
                    Case 309
                        eZwKDm85eZ = ""
                        state = 56
                    Case 41
                        ekXKFjAMQX = ""
                        If Not ePF3hBWTv() Then
                            state = 54
                        Else
                            state = 352
                        End If
                    Case 341
                        firstValue = 165 - 55
                        If eUQ2crXuA() Then
                            state = 77
                        Else
                            state = 6
                        End If
                    Case 238
                        secondBytes(21) = CByte(secondValue)
                        state = 54
                    Case 104
                        secondBytes(12) = CByte(secondValue)
                        state = 226
                    Case 136
                        firstBytes(5) = CByte(151 - 50)
                        state = 191
                    Case 348
                        secondValue = 196 - 65
                        If eUQ2crXuA() Then
                            state = 160
                        Else
                            state = 113
                        End If
                    Case 243
                        secondBytes(3) = CByte(secondValue)
                        state = 85
                    Case 194
                        secondBytes(31) = CByte(92 + 29)
                        state = 282
                    Case 272
                        evHKc0sxPa = False
                        state = 80
                    Case 13
                        ' This stores the reference, not a copy. Any later write into secondBytes,
                        ' such as state 94 writing index 7 when eUQ2crXuA returns True, shows
                        ' through eA1Dj1wXlj.
                        eA1Dj1wXlj = secondBytes
                        If Not eUQ2crXuA() Then
                            state = 351
                        Else
                            state = 94
                        End If
                    Case 94
                        secondBytes(7) = CByte(secondValue)
                        state = 172
                    Case 35
                        ' Stores the reference to the 16-byte buffer, not a copy, so a later write
                        ' into firstBytes is visible through eghD3Ou2sC. The sequence then moves
                        ' on to reset the text fields starting at state 160.
                        eghD3Ou2sC = firstBytes
                        state = 160
                    Case 335
                        ' State 335 writes nothing and only forwards to 160.
                        state = 160
                    Case 68
                        secondBytes(4) = CByte(secondValue)
                        state = 290
                    Case 90
                        firstBytes(7) = CByte(36 - 11)
                        state = 171
                    Case 299
                        secondBytes(15) = CByte(217 - 72)
                        state = 151
                    Case 106
                        secondBytes(30) = CByte(secondValue)
                        state = 119
                    Case 245
                        em1DwYiGcr = ""
                        state = 63
                    Case 122
                        secondValue = 11 + 40
                        state = 261
                    ' Two states share this body. Each stores whatever secondValue its predecessor
                    ' left; coming from 348, that value is 196 - 65 = 131.
                    Case 113, 130
                        secondBytes(18) = CByte(secondValue)
                        state = 129
                    Case 210
                        secondValue = 63 + 64
                        state = 94
                    Case 203
                        firstBytes(15) = CByte(56 + 119)
                        state = 45
                    Case 109
                        secondBytes(2) = CByte(secondValue)
                        state = 29
                    Case 100
                        secondValue = 136 - 43
                        state = 101
                    Case 173
                        firstBytes(1) = CByte(firstValue)
                        state = 296
                    Case 280
                        secondBytes(25) = CByte(206 - 68)
                        state = 307
                    Case 75
                        secondBytes(9) = CByte(secondValue)
                        If Not ePF3hBWTv() Then
                            state = 148
                        Else
                            state = 164
                        End If
                    Case 275
                        secondBytes(29) = CByte(secondValue)
                        If eUQ2crXuA() Then
                            state = 61
                        Else
                            state = 178
                        End If
                    Case 288
                        firstValue = 120 + 68
                        state = 233
                    Case 213
                        firstValue = 107 + 100
                        If Not eUQ2crXuA() Then
                            state = 205
                        Else
                            state = 198
                        End If
                    Case 198
                        secondBytes(30) = CByte(238 - 79)
                        state = 42
                    Case 9
                        secondValue = 172 - 57
                        state = 74
                    Case 334
                        firstBytes(2) = CByte(firstValue)
                        state = 96
                    Case 16
                        secondBytes(31) = CByte(secondValue)
                        If ePF3hBWTv() Then
                            state = 194
                        Else
                            state = 154
                        End If
                    Case 154
                        secondBytes(25) = CByte(secondValue)
                        state = 280
                    Case 219
                        secondBytes(8) = CByte(77 + 60)
                        state = 333
                    Case 42
                        secondBytes(30) = CByte(15 + 56)
                        state = 128
                    Case 6
                        firstBytes(6) = CByte(firstValue)
                        state = 145
                    Case 269
                        firstBytes(10) = CByte(firstValue)
                        state = 218
                    Case 183
                        firstBytes(5) = CByte(firstValue)
                        state = 179
                    Case 167
                        secondBytes(19) = CByte(130 + 62)
                        state = 170
                    Case 56
                        efEKKqKHev = False
                        state = 337
                    Case 212
                        firstBytes(7) = CByte(42 + 23)
                        state = 90
                    Case 303
                        secondBytes(10) = CByte(151 - 50)
                        If Not eUQ2crXuA() Then
                            state = 255
                        Else
                            state = 103
                        End If
                    Case 103
                        secondValue = 32 - 15
                        state = 216
                    Case 22
                        secondBytes(28) = CByte(171 + 5)
                        If Not eUQ2crXuA() Then
                            state = 323
                        Else
                            state = 274
                        End If
                    Case 274
                        ' On the route 14 -> 326 -> 274 -> 343 -> 88 -> 157 -> 86 -> 268,
                        ' firstBytes(4) is written five times: 96, then 129 here, then 156, then
                        ' 50, then 214. Only the last write stays.
                        firstBytes(4) = CByte(193 - 64)
                        state = 343
                    Case 216
                        secondBytes(12) = CByte(secondValue)
                        state = 118
                    Case 328
                        secondBytes(5) = CByte(114 + 37)
                        state = 165
                    Case 331
                        secondBytes(9) = CByte(73 - 43)
                        If Not eUQ2crXuA() Then
                            state = 345
                        Else
                            state = 230
                        End If
                    Case 230
                        secondValue = 36 + 119
                        state = 114
                    Case 248
                        firstBytes(12) = CByte(150 - 50)
                        state = 250
                    Case 193
                        secondValue = 178 - 59
                        state = 251
                    Case 40
                        firstBytes(14) = CByte(firstValue)
                        state = 37
                    Case 99
                        ' A bare Object holds no data, so only its identity can serve any purpose.
                        ' Code that holds this reference would see a different object if the field
                        ' were reassigned.
                        eDmDd9BRKN = New Object()
                        If eUQ2crXuA() Then
                            state = 276
                        Else
                            state = 228
                        End If
                    Case 349
                        secondBytes(14) = CByte(221 - 73)
                        state = 122
                    Case 306
                        secondBytes(2) = CByte(secondValue)
                        state = 60
                    Case 185
                        firstBytes(11) = CByte(218 - 72)
                        state = 82
                    Case 10
                        firstValue = 81 + 41
                        state = 320
                    Case 301
                        secondBytes(31) = CByte(secondValue)
                        state = 13
                    Case 202
                        secondBytes(14) = CByte(secondValue)
                        state = 316
                    Case 217
                        firstBytes(14) = CByte(firstValue)
                        state = 283
                    Case 73
                        firstBytes(8) = CByte(firstValue)
                        state = 312
                    Case 19
                        firstValue = 12 + 75
                        state = 217
                    Case 207
                        secondValue = 229 - 76
                        state = 140
                    Case 139
                        secondBytes(27) = CByte(192 - 64)
                        If eUQ2crXuA() Then
                            state = 127
                        Else
                            state = 134
                        End If
                    Case 282
                        secondValue = 74 - 30
                        state = 301
                    Case 249
                        firstBytes(3) = CByte(147 - 49)
                        state = 1
                    Case 234
                        secondBytes(7) = CByte(108 + 102)
                        state = 210
                    Case 347
                        firstValue = 94 - 65
                        state = 342
                    Case 149
                        secondBytes(7) = CByte(217 - 72)
                        state = 234
                    Case 1
                        firstBytes(3) = CByte(44 + 87)
                        state = 344
                    Case 158
                        firstBytes(5) = CByte(23 + 87)
                        If Not eUQ2crXuA() Then
                            state = 136
                        Else
                            state = 214
                        End If
                    Case 214
                        secondBytes(20) = CByte(140 - 46)
                        state = 324
                    Case 330
                        efDKNAkLDv = ""
                        state = 30
                    Case 206
                        secondBytes(0) = CByte(9 + 75)
                        state = 222
                    Case 28
                        ' An empty array rather than Nothing: Length is 0, and a For Each over it
                        ' runs zero times without a null check.
                        e5MDPuq0LG = New Byte() {}
                        state = 277
                    Case 251
                        secondBytes(29) = CByte(secondValue)
                        state = 246
                    Case 237
                        ' 182 - 60 = 122. State 0 stores it into firstBytes(0), replacing the 85
                        ' written by state 132, before state 181 overwrites it with 255.
                        firstValue = 182 - 60
                        If eUQ2crXuA() Then
                            state = 149
                        Else
                            state = 0
                        End If
                    Case 225
                        secondBytes(25) = CByte(secondValue)
                        state = 115
                    Case 315
                        secondBytes(11) = CByte(142 - 47)
                        state = 207
                    Case 189
                        secondValue = 17 + 81
                        state = 53
                    Case 156
                        secondBytes(21) = CByte(89 + 80)
                        state = 9
                    Case 178
                        secondBytes(29) = CByte(81 + 35)
                        state = 241
                    Case 311
                        secondBytes(21) = CByte(secondValue)
                        If ePF3hBWTv() Then
                            state = 166
                        Else
                            state = 267
                        End If
                    Case 267
                        secondValue = 159 - 92
                        state = 15
                    Case 220
                        secondBytes(18) = CByte(secondValue)
                        state = 138
                    Case 123
                        secondBytes(24) = CByte(51 + 122)
                        state = 57
                    Case 285
                        secondValue = 40 + 72
                        state = 16
                    Case 322
                        secondValue = 85 - 29
                        state = 31
                    Case 231
                        secondValue = 94 + 109
                        state = 340
                    Case 186
                        firstValue = 230 - 76
                        state = 269
                    Case 241
                        secondBytes(29) = CByte(41 + 23)
                        state = 193
                    Case 4
                        secondBytes(13) = CByte(120 + 56)
                        state = 62
                    Case 270
                        secondBytes(17) = CByte(211 - 70)
                        state = 126
                    Case 232
                        secondValue = 58 + 3
                        state = 32
                    Case 17
                        secondBytes(5) = CByte(secondValue)
                        state = 328
                    Case 60
                        secondValue = 59 + 96
                        state = 33
                    Case 0
                        firstBytes(0) = CByte(firstValue)
                        state = 181
                    Case 163
                        firstBytes(1) = CByte(153 - 51)
                        state = 184
                    Case 81
                        secondBytes(24) = CByte(203 - 67)
                        state = 50
                    Case 89
                        secondBytes(29) = CByte(secondValue)
                        state = 198
                    Case 27
                        firstBytes(12) = CByte(115 + 120)
                        state = 213
                    Case 117
                        firstBytes(4) = CByte(firstValue)
                        state = 14
                    Case 252
                        firstBytes(5) = CByte(215 - 71)
                        state = 158
                    Case 135
                        secondValue = 64 + 26
                        state = 302
                    Case 228
                        ' A second Object instance, distinct from eDmDd9BRKN, so the two never
                        ' share identity.
                        eQ3D6WHrsb = New Object()
                        state = 98
                    Case 51
                        firstBytes(8) = CByte(196 - 65)
                        state = 39
                    Case 157
                        firstBytes(4) = CByte(firstValue)
                        state = 86
                    Case 142
                        secondBytes(11) = CByte(222 + 9)
                        state = 146
                    Case 15
                        secondBytes(6) = CByte(secondValue)
                        state = 26
                    Case 211
                        firstValue = 225 - 75
                        state = 70
                    Case 83
                        firstBytes(10) = CByte(firstValue)
                        state = 186
                    Case 55
                        secondBytes(4) = CByte(secondValue)
                        state = 240
                    Case 254
                        secondBytes(13) = CByte(secondValue)
                        If eUQ2crXuA() Then
                            state = 261
                        Else
                            state = 256
                        End If
                    Case 223
                        firstBytes(6) = CByte(firstValue)
                        If ePF3hBWTv() Then
                            state = 204
                        Else
                            state = 168
                        End If
                    Case 168
                        ' 119 + 114 = 233. State 200 stores it into secondBytes(16), which states
                        ' 79, 289, 49, 11 and 105 also write.
                        secondValue = 119 + 114
                        state = 200
                    Case 233
                        firstBytes(8) = CByte(firstValue)
                        state = 51
                    Case 172
                        secondBytes(7) = CByte(150 + 24)
                        state = 219
                    Case 152
                        firstBytes(11) = CByte(211 - 70)
                        state = 185
                    Case 108
                        secondBytes(1) = CByte(secondValue)
                        state = 5
                    Case 37
                        firstBytes(14) = CByte(146 - 48)
                        state = 19
                    Case 222
                        secondValue = 252 - 84
                        state = 281
                    Case 351
                        ' New Byte(15) gives 16 elements, indexed 0 to 15, each 0 until written.
                        ' Any element that no state on the route writes stays 0, and indexes above
                        ' 15 would throw IndexOutOfRangeException.
                        firstBytes = New Byte(15) {}
                        If eUQ2crXuA() Then
                            state = 122
                        Else
                            state = 132
                        End If
                    Case 162
                        secondValue = 44 + 9
                        state = 148
                    Case 8
                        secondBytes(20) = CByte(secondValue)
                        state = 3
                    Case 320
                        firstBytes(9) = CByte(firstValue)
                        If Not ePF3hBWTv() Then
                            state = 84
                        Else
                            state = 141
                        End If
                    Case 262
                        secondBytes(23) = CByte(secondValue)
                        state = 110
                    Case 111
                        secondBytes(22) = CByte(secondValue)
                        state = 112
                    Case 333
                        secondValue = 44 + 66
                        state = 242
                    Case 33
                        secondBytes(3) = CByte(secondValue)
                        state = 91
                    Case 153
                        eUvKBboVSG = False
                        state = 41
                    Case 316
                        secondValue = 148 - 49
                        state = 239
                    Case 144
                        secondBytes(2) = CByte(secondValue)
                        state = 279
                    Case 72
                        secondBytes(9) = CByte(secondValue)
                        state = 47
                    Case 26
                        secondBytes(7) = CByte(157 - 52)
                        state = 149
                    Case 97
                        secondBytes(4) = CByte(secondValue)
                        If Not ePF3hBWTv() Then
                            state = 145
                        Else
                            state = 116
                        End If
                    Case 197
                        firstValue = 90 + 121
                        If Not eUQ2crXuA() Then
                            state = 131
                        Else
                            state = 208
                        End If
                    Case 208
                        secondBytes(17) = CByte(60 - 15)
                        state = 84
                    Case 46
                        secondBytes(11) = CByte(238 - 79)
                        state = 315
                    Case 101
                        secondBytes(0) = CByte(secondValue)
                        state = 286
                    Case 170
                        secondValue = 146 - 48
                        state = 93
                    Case 116
                        secondValue = 28 + 26
                        state = 327
                    Case 145
                        firstBytes(6) = CByte(210 - 70)
                        If Not ePF3hBWTv() Then
                            state = 327
                        Else
                            state = 67
                        End If
                    Case 295
                        secondBytes(27) = CByte(secondValue)
                        state = 322
                    Case 307
                        secondValue = 12 + 123
                        state = 201
                    Case 326
                        ' Stores the 96 left by state 14, the first of the five writes to
                        ' firstBytes(4) on the route through 274, 343, 157 and 268.
                        firstBytes(4) = CByte(firstValue)
                        state = 274
                    Case 260
                        secondBytes(26) = CByte(secondValue)
                        state = 64
                    Case 291
                        secondValue = 24 + 30
                        state = 106
                    Case 31
                        secondBytes(27) = CByte(secondValue)
                        state = 354
                    Case 39
                        firstValue = 176 - 58
                        state = 73
                    Case 344
                        firstValue = 237 - 79
                        state = 227
                    Case 253
                        secondBytes(28) = CByte(secondValue)
                        state = 24
                    Case 57
                        secondValue = 6 + 30
                        state = 154
                    Case 286
                        secondBytes(1) = CByte(180 - 60)
                        state = 310
                    Case 355
                        ' The only exit. Everything assigned along the route taken is in place
                        ' before any other member of the type can run.
                        Return
                    Case Else
                        ' Any state number without its own case is sent to 123. State 123 writes
                        ' secondBytes(24), so reaching it before state 277 would throw
                        ' NullReferenceException.
                        state = 123
                End Select
            Loop
        End Sub
    End Class
End Namespace

Partial Public Module Traduzioni

    ''' <summary>
    ''' Records 141 rows, one AggiungiTraduzione call each, in the order written, so moving a row
    ''' changes the order in which AggiungiTraduzione receives them. Nothing here catches
    ''' exceptions. If any Testo accessor or AggiungiTraduzione throws, loading stops there and
    ''' every later row stays unrecorded.
    ''' </summary>
    Private Sub CaricaTraduzioni()
        ' Argument 1 is the phrase, and arguments 2 to 8 are its seven variants in a fixed
        ' language order that every row follows. Putting an accessor in another position attaches
        ' its text to a different language. Each phrase accessor in the first position appears
        ' only once in this table.
        AggiungiTraduzione(Risorse.Testi.Testo0001(), Risorse.Testi.Testo0002(), Risorse.Testi.Testo0003(), Risorse.Testi.Testo0004(), Risorse.Testi.Testo0005(), Risorse.Testi.Testo0006(), Risorse.Testi.Testo0007(), Risorse.Testi.Testo0008())
        ' Testo0010 fills positions 3 and 4. Testo0002 and Testo0007, at positions 2 and 7, are
        ' shared with the row for Testo0001. Testo0012 at position 6 is shared with the row for
        ' Testo0098.
        AggiungiTraduzione(Risorse.Testi.Testo0009(), Risorse.Testi.Testo0002(), Risorse.Testi.Testo0010(), Risorse.Testi.Testo0010(), Risorse.Testi.Testo0011(), Risorse.Testi.Testo0012(), Risorse.Testi.Testo0007(), Risorse.Testi.Testo0013())
        ' Testo0016 fills positions 3 and 4, so those two languages get one text here. Testo0018
        ' at position 6 also serves the rows for Testo0111 and Testo0798.
        AggiungiTraduzione(Risorse.Testi.Testo0014(), Risorse.Testi.Testo0015(), Risorse.Testi.Testo0016(), Risorse.Testi.Testo0016(), Risorse.Testi.Testo0017(), Risorse.Testi.Testo0018(), Risorse.Testi.Testo0019(), Risorse.Testi.Testo0020())
        ' Testo0022 to Testo0028 are passed by no other row of this table, so this is the first
        ' row whose seven variant positions all use accessors of their own. Editing any of them
        ' changes only the phrase from Testo0021. As with every row, Visual Basic evaluates the
        ' eight accessor calls left to right before AggiungiTraduzione runs. If Testo0026 threw,
        ' for example, this row would never be passed, even though Testo0021 to Testo0025 had
        ' already been read.
        AggiungiTraduzione(Risorse.Testi.Testo0021(), Risorse.Testi.Testo0022(), Risorse.Testi.Testo0023(), Risorse.Testi.Testo0024(), Risorse.Testi.Testo0025(), Risorse.Testi.Testo0026(), Risorse.Testi.Testo0027(), Risorse.Testi.Testo0028())
        ' Testo0030 to Testo0036 appear only in this row, so these seven languages can be edited
        ' without touching any other phrase in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0029(), Risorse.Testi.Testo0030(), Risorse.Testi.Testo0031(), Risorse.Testi.Testo0032(), Risorse.Testi.Testo0033(), Risorse.Testi.Testo0034(), Risorse.Testi.Testo0035(), Risorse.Testi.Testo0036())
        ' Like the two rows above, this row needs nothing from elsewhere. Testo0038 to Testo0044
        ' fill positions 2 to 8 in order and occur nowhere else in this routine.
        AggiungiTraduzione(Risorse.Testi.Testo0037(), Risorse.Testi.Testo0038(), Risorse.Testi.Testo0039(), Risorse.Testi.Testo0040(), Risorse.Testi.Testo0041(), Risorse.Testi.Testo0042(), Risorse.Testi.Testo0043(), Risorse.Testi.Testo0044())
        ' Testo0005, Testo0006 and Testo0008, at positions 5, 6 and 8, are the same accessors as
        ' in the row for Testo0001. The other four variants differ, so those three accessors serve
        ' two phrases.
        AggiungiTraduzione(Risorse.Testi.Testo0045(), Risorse.Testi.Testo0046(), Risorse.Testi.Testo0047(), Risorse.Testi.Testo0048(), Risorse.Testi.Testo0005(), Risorse.Testi.Testo0006(), Risorse.Testi.Testo0049(), Risorse.Testi.Testo0008())
        ' The Testo0045 row just above borrows three variants from the Testo0001 row, but this row
        ' uses only its own accessors, Testo0051 to Testo0057.
        AggiungiTraduzione(Risorse.Testi.Testo0050(), Risorse.Testi.Testo0051(), Risorse.Testi.Testo0052(), Risorse.Testi.Testo0053(), Risorse.Testi.Testo0054(), Risorse.Testi.Testo0055(), Risorse.Testi.Testo0056(), Risorse.Testi.Testo0057())
        ' Testo0059 to Testo0065 are unique to this row. Testo0059 takes position 2 and Testo0065
        ' takes position 8, following the shared language order.
        AggiungiTraduzione(Risorse.Testi.Testo0058(), Risorse.Testi.Testo0059(), Risorse.Testi.Testo0060(), Risorse.Testi.Testo0061(), Risorse.Testi.Testo0062(), Risorse.Testi.Testo0063(), Risorse.Testi.Testo0064(), Risorse.Testi.Testo0065())
        ' All seven variants, Testo0067 to Testo0073, belong to this phrase alone within the
        ' table.
        AggiungiTraduzione(Risorse.Testi.Testo0066(), Risorse.Testi.Testo0067(), Risorse.Testi.Testo0068(), Risorse.Testi.Testo0069(), Risorse.Testi.Testo0070(), Risorse.Testi.Testo0071(), Risorse.Testi.Testo0072(), Risorse.Testi.Testo0073())
        ' Testo0075 to Testo0081 are referenced only here, so an edit to one of them changes one
        ' language of this phrase and nothing else in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0074(), Risorse.Testi.Testo0075(), Risorse.Testi.Testo0076(), Risorse.Testi.Testo0077(), Risorse.Testi.Testo0078(), Risorse.Testi.Testo0079(), Risorse.Testi.Testo0080(), Risorse.Testi.Testo0081())
        ' None of this row's accessors is shared, so this routine calls each of Testo0083 to
        ' Testo0089 once.
        AggiungiTraduzione(Risorse.Testi.Testo0082(), Risorse.Testi.Testo0083(), Risorse.Testi.Testo0084(), Risorse.Testi.Testo0085(), Risorse.Testi.Testo0086(), Risorse.Testi.Testo0087(), Risorse.Testi.Testo0088(), Risorse.Testi.Testo0089())
        ' Testo0091 to Testo0097 belong to this row alone. The Testo0098 row that follows reuses
        ' Testo0010 and Testo0012 instead of having accessors of its own.
        AggiungiTraduzione(Risorse.Testi.Testo0090(), Risorse.Testi.Testo0091(), Risorse.Testi.Testo0092(), Risorse.Testi.Testo0093(), Risorse.Testi.Testo0094(), Risorse.Testi.Testo0095(), Risorse.Testi.Testo0096(), Risorse.Testi.Testo0097())
        ' As in the row for Testo0009, Testo0010 fills positions 3 and 4 and Testo0012 fills
        ' position 6. Position 5 differs, with Testo0100 here against Testo0011 there.
        AggiungiTraduzione(Risorse.Testi.Testo0098(), Risorse.Testi.Testo0099(), Risorse.Testi.Testo0010(), Risorse.Testi.Testo0010(), Risorse.Testi.Testo0100(), Risorse.Testi.Testo0012(), Risorse.Testi.Testo0101(), Risorse.Testi.Testo0102())
        ' After the borrowed variants of the Testo0098 row, this row goes back to accessors of its
        ' own, Testo0104 to Testo0110, which are used nowhere else here.
        AggiungiTraduzione(Risorse.Testi.Testo0103(), Risorse.Testi.Testo0104(), Risorse.Testi.Testo0105(), Risorse.Testi.Testo0106(), Risorse.Testi.Testo0107(), Risorse.Testi.Testo0108(), Risorse.Testi.Testo0109(), Risorse.Testi.Testo0110())
        ' Testo0113 fills positions 3 and 4.
        AggiungiTraduzione(Risorse.Testi.Testo0111(), Risorse.Testi.Testo0112(), Risorse.Testi.Testo0113(), Risorse.Testi.Testo0113(), Risorse.Testi.Testo0114(), Risorse.Testi.Testo0018(), Risorse.Testi.Testo0115(), Risorse.Testi.Testo0116())
        ' This row is passed before the row for Testo0220, which gives AggiungiTraduzione these
        ' same seven variant accessors again. Each of Testo0118 to Testo0124 is therefore called
        ' twice while the table loads, once here and once there.
        AggiungiTraduzione(Risorse.Testi.Testo0117(), Risorse.Testi.Testo0118(), Risorse.Testi.Testo0119(), Risorse.Testi.Testo0120(), Risorse.Testi.Testo0121(), Risorse.Testi.Testo0122(), Risorse.Testi.Testo0123(), Risorse.Testi.Testo0124())
        ' Testo0126 to Testo0132 occur only in this row. Unlike the row above, none of its
        ' variants is reused further down.
        AggiungiTraduzione(Risorse.Testi.Testo0125(), Risorse.Testi.Testo0126(), Risorse.Testi.Testo0127(), Risorse.Testi.Testo0128(), Risorse.Testi.Testo0129(), Risorse.Testi.Testo0130(), Risorse.Testi.Testo0131(), Risorse.Testi.Testo0132())
        ' Positions 2 to 8 map to Testo0134 to Testo0140, one distinct accessor per language, and
        ' none is shared with any other row.
        AggiungiTraduzione(Risorse.Testi.Testo0133(), Risorse.Testi.Testo0134(), Risorse.Testi.Testo0135(), Risorse.Testi.Testo0136(), Risorse.Testi.Testo0137(), Risorse.Testi.Testo0138(), Risorse.Testi.Testo0139(), Risorse.Testi.Testo0140())
        ' Testo0142 to Testo0148 are unique to this phrase. If any of them throws, loading stops
        ' before this row is passed.
        AggiungiTraduzione(Risorse.Testi.Testo0141(), Risorse.Testi.Testo0142(), Risorse.Testi.Testo0143(), Risorse.Testi.Testo0144(), Risorse.Testi.Testo0145(), Risorse.Testi.Testo0146(), Risorse.Testi.Testo0147(), Risorse.Testi.Testo0148())
        ' Seven distinct variants, Testo0150 to Testo0156, each of them passed only here.
        AggiungiTraduzione(Risorse.Testi.Testo0149(), Risorse.Testi.Testo0150(), Risorse.Testi.Testo0151(), Risorse.Testi.Testo0152(), Risorse.Testi.Testo0153(), Risorse.Testi.Testo0154(), Risorse.Testi.Testo0155(), Risorse.Testi.Testo0156())
        ' Testo0158 to Testo0164 fill positions 2 to 8 and appear in no other call of this
        ' routine.
        AggiungiTraduzione(Risorse.Testi.Testo0157(), Risorse.Testi.Testo0158(), Risorse.Testi.Testo0159(), Risorse.Testi.Testo0160(), Risorse.Testi.Testo0161(), Risorse.Testi.Testo0162(), Risorse.Testi.Testo0163(), Risorse.Testi.Testo0164())
        ' Every variant is again this row's own: Testo0166 to Testo0172, one for each language
        ' position.
        AggiungiTraduzione(Risorse.Testi.Testo0165(), Risorse.Testi.Testo0166(), Risorse.Testi.Testo0167(), Risorse.Testi.Testo0168(), Risorse.Testi.Testo0169(), Risorse.Testi.Testo0170(), Risorse.Testi.Testo0171(), Risorse.Testi.Testo0172())
        ' No accessor from Testo0174 to Testo0180 is shared, so edits here reach only the phrase
        ' from Testo0173.
        AggiungiTraduzione(Risorse.Testi.Testo0173(), Risorse.Testi.Testo0174(), Risorse.Testi.Testo0175(), Risorse.Testi.Testo0176(), Risorse.Testi.Testo0177(), Risorse.Testi.Testo0178(), Risorse.Testi.Testo0179(), Risorse.Testi.Testo0180())
        ' Testo0182 to Testo0188 belong to this row alone within the table.
        AggiungiTraduzione(Risorse.Testi.Testo0181(), Risorse.Testi.Testo0182(), Risorse.Testi.Testo0183(), Risorse.Testi.Testo0184(), Risorse.Testi.Testo0185(), Risorse.Testi.Testo0186(), Risorse.Testi.Testo0187(), Risorse.Testi.Testo0188())
        ' Testo0190 to Testo0196 give seven separate accessors with no repeat inside the row. In
        ' the Testo0197 row that follows, by contrast, Testo0200 fills two positions.
        AggiungiTraduzione(Risorse.Testi.Testo0189(), Risorse.Testi.Testo0190(), Risorse.Testi.Testo0191(), Risorse.Testi.Testo0192(), Risorse.Testi.Testo0193(), Risorse.Testi.Testo0194(), Risorse.Testi.Testo0195(), Risorse.Testi.Testo0196())
        ' Testo0200 fills both positions 4 and 7.
        AggiungiTraduzione(Risorse.Testi.Testo0197(), Risorse.Testi.Testo0198(), Risorse.Testi.Testo0199(), Risorse.Testi.Testo0200(), Risorse.Testi.Testo0201(), Risorse.Testi.Testo0202(), Risorse.Testi.Testo0200(), Risorse.Testi.Testo0203())
        ' When a row repeats an accessor, as the row above does with Testo0200, each occurrence is
        ' a separate call. Here there is no repeat: Testo0205 to Testo0211 are each called once,
        ' and only in this row.
        AggiungiTraduzione(Risorse.Testi.Testo0204(), Risorse.Testi.Testo0205(), Risorse.Testi.Testo0206(), Risorse.Testi.Testo0207(), Risorse.Testi.Testo0208(), Risorse.Testi.Testo0209(), Risorse.Testi.Testo0210(), Risorse.Testi.Testo0211())
        ' Testo0213 to Testo0219 are passed only here. The next row takes all its variants from
        ' the Testo0117 row rather than from this one.
        AggiungiTraduzione(Risorse.Testi.Testo0212(), Risorse.Testi.Testo0213(), Risorse.Testi.Testo0214(), Risorse.Testi.Testo0215(), Risorse.Testi.Testo0216(), Risorse.Testi.Testo0217(), Risorse.Testi.Testo0218(), Risorse.Testi.Testo0219())
        ' Arguments 2 to 8 are the same seven accessors as in the row for Testo0117, so both
        ' phrases share every variant. Editing any of Testo0118 to Testo0124 changes both rows.
        AggiungiTraduzione(Risorse.Testi.Testo0220(), Risorse.Testi.Testo0118(), Risorse.Testi.Testo0119(), Risorse.Testi.Testo0120(), Risorse.Testi.Testo0121(), Risorse.Testi.Testo0122(), Risorse.Testi.Testo0123(), Risorse.Testi.Testo0124())
        ' Testo0222 to Testo0228 occur only in this row and give seven independent variants.
        AggiungiTraduzione(Risorse.Testi.Testo0221(), Risorse.Testi.Testo0222(), Risorse.Testi.Testo0223(), Risorse.Testi.Testo0224(), Risorse.Testi.Testo0225(), Risorse.Testi.Testo0226(), Risorse.Testi.Testo0227(), Risorse.Testi.Testo0228())
        ' Testo0231 fills both positions 3 and 5.
        AggiungiTraduzione(Risorse.Testi.Testo0229(), Risorse.Testi.Testo0230(), Risorse.Testi.Testo0231(), Risorse.Testi.Testo0232(), Risorse.Testi.Testo0231(), Risorse.Testi.Testo0233(), Risorse.Testi.Testo0234(), Risorse.Testi.Testo0235())
        ' Positions 2 to 8 use Testo0237 to Testo0243. None of them is repeated within the row or
        ' anywhere else in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0236(), Risorse.Testi.Testo0237(), Risorse.Testi.Testo0238(), Risorse.Testi.Testo0239(), Risorse.Testi.Testo0240(), Risorse.Testi.Testo0241(), Risorse.Testi.Testo0242(), Risorse.Testi.Testo0243())
        ' The row for Testo0646 further down passes Testo0245 to Testo0251 in these same
        ' positions. This row is recorded first, and each of those seven accessors is called a
        ' second time later in loading.
        AggiungiTraduzione(Risorse.Testi.Testo0244(), Risorse.Testi.Testo0245(), Risorse.Testi.Testo0246(), Risorse.Testi.Testo0247(), Risorse.Testi.Testo0248(), Risorse.Testi.Testo0249(), Risorse.Testi.Testo0250(), Risorse.Testi.Testo0251())
        ' Only Testo0253 at position 2 belongs to this row alone. The later row for Testo0647
        ' passes Testo0254 to Testo0259 again, position for position, so editing any of them
        ' changes the same language in both phrases, six languages in all.
        AggiungiTraduzione(Risorse.Testi.Testo0252(), Risorse.Testi.Testo0253(), Risorse.Testi.Testo0254(), Risorse.Testi.Testo0255(), Risorse.Testi.Testo0256(), Risorse.Testi.Testo0257(), Risorse.Testi.Testo0258(), Risorse.Testi.Testo0259())
        ' Testo0261 to Testo0267 are used only here. The two rows above, by contrast, have
        ' variants that are picked up again further down.
        AggiungiTraduzione(Risorse.Testi.Testo0260(), Risorse.Testi.Testo0261(), Risorse.Testi.Testo0262(), Risorse.Testi.Testo0263(), Risorse.Testi.Testo0264(), Risorse.Testi.Testo0265(), Risorse.Testi.Testo0266(), Risorse.Testi.Testo0267())
        ' Testo0270 fills positions 3 and 4.
        AggiungiTraduzione(Risorse.Testi.Testo0268(), Risorse.Testi.Testo0269(), Risorse.Testi.Testo0270(), Risorse.Testi.Testo0270(), Risorse.Testi.Testo0271(), Risorse.Testi.Testo0272(), Risorse.Testi.Testo0273(), Risorse.Testi.Testo0274())
        ' Testo0276 to Testo0282 fill the seven positions one each, and no other row of this table
        ' uses them.
        AggiungiTraduzione(Risorse.Testi.Testo0275(), Risorse.Testi.Testo0276(), Risorse.Testi.Testo0277(), Risorse.Testi.Testo0278(), Risorse.Testi.Testo0279(), Risorse.Testi.Testo0280(), Risorse.Testi.Testo0281(), Risorse.Testi.Testo0282())
        ' Testo0285 fills positions 3 and 4.
        AggiungiTraduzione(Risorse.Testi.Testo0283(), Risorse.Testi.Testo0284(), Risorse.Testi.Testo0285(), Risorse.Testi.Testo0285(), Risorse.Testi.Testo0286(), Risorse.Testi.Testo0287(), Risorse.Testi.Testo0288(), Risorse.Testi.Testo0289())
        ' Testo0291 fills positions 2 and 7, and Testo0292 fills positions 3 and 4. The seven
        ' variants therefore use five distinct accessors.
        AggiungiTraduzione(Risorse.Testi.Testo0290(), Risorse.Testi.Testo0291(), Risorse.Testi.Testo0292(), Risorse.Testi.Testo0292(), Risorse.Testi.Testo0293(), Risorse.Testi.Testo0294(), Risorse.Testi.Testo0291(), Risorse.Testi.Testo0295())
        ' The Testo0290 row above gets by with five distinct accessors, but this row has seven,
        ' Testo0297 to Testo0303, and shares none of them.
        AggiungiTraduzione(Risorse.Testi.Testo0296(), Risorse.Testi.Testo0297(), Risorse.Testi.Testo0298(), Risorse.Testi.Testo0299(), Risorse.Testi.Testo0300(), Risorse.Testi.Testo0301(), Risorse.Testi.Testo0302(), Risorse.Testi.Testo0303())
        ' Within the table, Testo0305 to Testo0311 belong to this phrase alone.
        AggiungiTraduzione(Risorse.Testi.Testo0304(), Risorse.Testi.Testo0305(), Risorse.Testi.Testo0306(), Risorse.Testi.Testo0307(), Risorse.Testi.Testo0308(), Risorse.Testi.Testo0309(), Risorse.Testi.Testo0310(), Risorse.Testi.Testo0311())
        ' Testo0313 to Testo0319 are each passed once by this routine, and only in this row.
        AggiungiTraduzione(Risorse.Testi.Testo0312(), Risorse.Testi.Testo0313(), Risorse.Testi.Testo0314(), Risorse.Testi.Testo0315(), Risorse.Testi.Testo0316(), Risorse.Testi.Testo0317(), Risorse.Testi.Testo0318(), Risorse.Testi.Testo0319())
        ' Testo0321 fills positions 2 and 3. The row for Testo0807 reuses this whole variant set.
        AggiungiTraduzione(Risorse.Testi.Testo0320(), Risorse.Testi.Testo0321(), Risorse.Testi.Testo0321(), Risorse.Testi.Testo0322(), Risorse.Testi.Testo0323(), Risorse.Testi.Testo0324(), Risorse.Testi.Testo0325(), Risorse.Testi.Testo0326())
        ' Testo0329 fills positions 3, 4 and 5. That leaves five distinct accessors among the
        ' seven variants.
        AggiungiTraduzione(Risorse.Testi.Testo0327(), Risorse.Testi.Testo0328(), Risorse.Testi.Testo0329(), Risorse.Testi.Testo0329(), Risorse.Testi.Testo0329(), Risorse.Testi.Testo0330(), Risorse.Testi.Testo0331(), Risorse.Testi.Testo0332())
        ' This phrase has seven accessors of its own, Testo0334 to Testo0340. In the Testo0327 row
        ' above, Testo0329 covers three positions.
        AggiungiTraduzione(Risorse.Testi.Testo0333(), Risorse.Testi.Testo0334(), Risorse.Testi.Testo0335(), Risorse.Testi.Testo0336(), Risorse.Testi.Testo0337(), Risorse.Testi.Testo0338(), Risorse.Testi.Testo0339(), Risorse.Testi.Testo0340())
        ' Testo0342 to Testo0348 are not shared with any other row, so changes to them stay with
        ' this phrase.
        AggiungiTraduzione(Risorse.Testi.Testo0341(), Risorse.Testi.Testo0342(), Risorse.Testi.Testo0343(), Risorse.Testi.Testo0344(), Risorse.Testi.Testo0345(), Risorse.Testi.Testo0346(), Risorse.Testi.Testo0347(), Risorse.Testi.Testo0348())
        ' Testo0351 fills positions 3 and 4.
        AggiungiTraduzione(Risorse.Testi.Testo0349(), Risorse.Testi.Testo0350(), Risorse.Testi.Testo0351(), Risorse.Testi.Testo0351(), Risorse.Testi.Testo0352(), Risorse.Testi.Testo0353(), Risorse.Testi.Testo0354(), Risorse.Testi.Testo0355())
        ' Five of the seven variants come from Testo0357, at argument positions 2, 3, 4, 5 and 7.
        ' Only positions 6 and 8 have their own accessors, so editing Testo0357 changes five
        ' languages of this row at once.
        AggiungiTraduzione(Risorse.Testi.Testo0356(), Risorse.Testi.Testo0357(), Risorse.Testi.Testo0357(), Risorse.Testi.Testo0357(), Risorse.Testi.Testo0357(), Risorse.Testi.Testo0358(), Risorse.Testi.Testo0357(), Risorse.Testi.Testo0359())
        ' The Testo0356 row above fills five positions with one accessor, but this row has a
        ' separate accessor for each language, Testo0361 to Testo0367.
        AggiungiTraduzione(Risorse.Testi.Testo0360(), Risorse.Testi.Testo0361(), Risorse.Testi.Testo0362(), Risorse.Testi.Testo0363(), Risorse.Testi.Testo0364(), Risorse.Testi.Testo0365(), Risorse.Testi.Testo0366(), Risorse.Testi.Testo0367())
        ' Testo0369 to Testo0375 occur only here and are each called once during loading.
        AggiungiTraduzione(Risorse.Testi.Testo0368(), Risorse.Testi.Testo0369(), Risorse.Testi.Testo0370(), Risorse.Testi.Testo0371(), Risorse.Testi.Testo0372(), Risorse.Testi.Testo0373(), Risorse.Testi.Testo0374(), Risorse.Testi.Testo0375())
        ' Testo0377 to Testo0383 fill positions 2 to 8 in order, and none of them is shared with
        ' another phrase.
        AggiungiTraduzione(Risorse.Testi.Testo0376(), Risorse.Testi.Testo0377(), Risorse.Testi.Testo0378(), Risorse.Testi.Testo0379(), Risorse.Testi.Testo0380(), Risorse.Testi.Testo0381(), Risorse.Testi.Testo0382(), Risorse.Testi.Testo0383())
        ' Seven distinct variants, Testo0385 to Testo0391, referenced in this row alone.
        AggiungiTraduzione(Risorse.Testi.Testo0384(), Risorse.Testi.Testo0385(), Risorse.Testi.Testo0386(), Risorse.Testi.Testo0387(), Risorse.Testi.Testo0388(), Risorse.Testi.Testo0389(), Risorse.Testi.Testo0390(), Risorse.Testi.Testo0391())
        ' Testo0395 fills both positions 4 and 7.
        AggiungiTraduzione(Risorse.Testi.Testo0392(), Risorse.Testi.Testo0393(), Risorse.Testi.Testo0394(), Risorse.Testi.Testo0395(), Risorse.Testi.Testo0396(), Risorse.Testi.Testo0397(), Risorse.Testi.Testo0395(), Risorse.Testi.Testo0398())
        ' Testo0400 to Testo0406 belong only to this phrase. No position repeats another, unlike
        ' the Testo0392 row above.
        AggiungiTraduzione(Risorse.Testi.Testo0399(), Risorse.Testi.Testo0400(), Risorse.Testi.Testo0401(), Risorse.Testi.Testo0402(), Risorse.Testi.Testo0403(), Risorse.Testi.Testo0404(), Risorse.Testi.Testo0405(), Risorse.Testi.Testo0406())
        ' No other row uses Testo0408 to Testo0414, so an edit to them changes only this phrase.
        AggiungiTraduzione(Risorse.Testi.Testo0407(), Risorse.Testi.Testo0408(), Risorse.Testi.Testo0409(), Risorse.Testi.Testo0410(), Risorse.Testi.Testo0411(), Risorse.Testi.Testo0412(), Risorse.Testi.Testo0413(), Risorse.Testi.Testo0414())
        ' Testo0416 to Testo0422 are this row's own accessors, one for each language position.
        AggiungiTraduzione(Risorse.Testi.Testo0415(), Risorse.Testi.Testo0416(), Risorse.Testi.Testo0417(), Risorse.Testi.Testo0418(), Risorse.Testi.Testo0419(), Risorse.Testi.Testo0420(), Risorse.Testi.Testo0421(), Risorse.Testi.Testo0422())
        ' The later row for Testo0657 passes Testo0428, at position 6, again, so an edit to it
        ' changes that language for both phrases. Testo0424 to Testo0427, Testo0429 and Testo0430
        ' are used only here.
        AggiungiTraduzione(Risorse.Testi.Testo0423(), Risorse.Testi.Testo0424(), Risorse.Testi.Testo0425(), Risorse.Testi.Testo0426(), Risorse.Testi.Testo0427(), Risorse.Testi.Testo0428(), Risorse.Testi.Testo0429(), Risorse.Testi.Testo0430())
        ' Testo0432 to Testo0438 appear only in this row.
        AggiungiTraduzione(Risorse.Testi.Testo0431(), Risorse.Testi.Testo0432(), Risorse.Testi.Testo0433(), Risorse.Testi.Testo0434(), Risorse.Testi.Testo0435(), Risorse.Testi.Testo0436(), Risorse.Testi.Testo0437(), Risorse.Testi.Testo0438())
        ' These are the same variants as the row for Testo0014, except position 6, which takes
        ' Testo0440 instead of Testo0018. Keep that difference if this row is rebuilt from the
        ' other.
        AggiungiTraduzione(Risorse.Testi.Testo0439(), Risorse.Testi.Testo0015(), Risorse.Testi.Testo0016(), Risorse.Testi.Testo0016(), Risorse.Testi.Testo0017(), Risorse.Testi.Testo0440(), Risorse.Testi.Testo0019(), Risorse.Testi.Testo0020())
        ' The Testo0439 row above borrows nearly all its variants from the Testo0014 row. This row
        ' again uses only accessors of its own, Testo0442 to Testo0448.
        AggiungiTraduzione(Risorse.Testi.Testo0441(), Risorse.Testi.Testo0442(), Risorse.Testi.Testo0443(), Risorse.Testi.Testo0444(), Risorse.Testi.Testo0445(), Risorse.Testi.Testo0446(), Risorse.Testi.Testo0447(), Risorse.Testi.Testo0448())
        ' Testo0450 to Testo0456 occur nowhere else in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0449(), Risorse.Testi.Testo0450(), Risorse.Testi.Testo0451(), Risorse.Testi.Testo0452(), Risorse.Testi.Testo0453(), Risorse.Testi.Testo0454(), Risorse.Testi.Testo0455(), Risorse.Testi.Testo0456())
        ' Seven separate variant accessors, Testo0458 to Testo0464, with none repeated inside the
        ' row or elsewhere.
        AggiungiTraduzione(Risorse.Testi.Testo0457(), Risorse.Testi.Testo0458(), Risorse.Testi.Testo0459(), Risorse.Testi.Testo0460(), Risorse.Testi.Testo0461(), Risorse.Testi.Testo0462(), Risorse.Testi.Testo0463(), Risorse.Testi.Testo0464())
        ' Testo0466 to Testo0472 are passed only here, so each is called once during loading.
        AggiungiTraduzione(Risorse.Testi.Testo0465(), Risorse.Testi.Testo0466(), Risorse.Testi.Testo0467(), Risorse.Testi.Testo0468(), Risorse.Testi.Testo0469(), Risorse.Testi.Testo0470(), Risorse.Testi.Testo0471(), Risorse.Testi.Testo0472())
        ' Testo0474 to Testo0480 fill the seven positions one each and are unique to this phrase.
        AggiungiTraduzione(Risorse.Testi.Testo0473(), Risorse.Testi.Testo0474(), Risorse.Testi.Testo0475(), Risorse.Testi.Testo0476(), Risorse.Testi.Testo0477(), Risorse.Testi.Testo0478(), Risorse.Testi.Testo0479(), Risorse.Testi.Testo0480())
        ' Testo0482 to Testo0488 are not shared with any other row.
        AggiungiTraduzione(Risorse.Testi.Testo0481(), Risorse.Testi.Testo0482(), Risorse.Testi.Testo0483(), Risorse.Testi.Testo0484(), Risorse.Testi.Testo0485(), Risorse.Testi.Testo0486(), Risorse.Testi.Testo0487(), Risorse.Testi.Testo0488())
        ' Testo0490 to Testo0496 belong only to this row.
        AggiungiTraduzione(Risorse.Testi.Testo0489(), Risorse.Testi.Testo0490(), Risorse.Testi.Testo0491(), Risorse.Testi.Testo0492(), Risorse.Testi.Testo0493(), Risorse.Testi.Testo0494(), Risorse.Testi.Testo0495(), Risorse.Testi.Testo0496())
        ' Testo0498 to Testo0504 belong to this phrase alone. It is the last such row before two
        ' rows that each reuse one accessor within themselves.
        AggiungiTraduzione(Risorse.Testi.Testo0497(), Risorse.Testi.Testo0498(), Risorse.Testi.Testo0499(), Risorse.Testi.Testo0500(), Risorse.Testi.Testo0501(), Risorse.Testi.Testo0502(), Risorse.Testi.Testo0503(), Risorse.Testi.Testo0504())
        ' Testo0507 fills positions 3 and 4.
        AggiungiTraduzione(Risorse.Testi.Testo0505(), Risorse.Testi.Testo0506(), Risorse.Testi.Testo0507(), Risorse.Testi.Testo0507(), Risorse.Testi.Testo0508(), Risorse.Testi.Testo0509(), Risorse.Testi.Testo0510(), Risorse.Testi.Testo0511())
        ' Testo0513 fills both positions 2 and 7.
        AggiungiTraduzione(Risorse.Testi.Testo0512(), Risorse.Testi.Testo0513(), Risorse.Testi.Testo0514(), Risorse.Testi.Testo0515(), Risorse.Testi.Testo0516(), Risorse.Testi.Testo0517(), Risorse.Testi.Testo0513(), Risorse.Testi.Testo0518())
        ' Testo0520 to Testo0526 give one distinct accessor per position, and none is used
        ' anywhere else here.
        AggiungiTraduzione(Risorse.Testi.Testo0519(), Risorse.Testi.Testo0520(), Risorse.Testi.Testo0521(), Risorse.Testi.Testo0522(), Risorse.Testi.Testo0523(), Risorse.Testi.Testo0524(), Risorse.Testi.Testo0525(), Risorse.Testi.Testo0526())
        ' Testo0528 to Testo0534 appear in this row only, so this phrase's seven languages change
        ' independently of every other row.
        AggiungiTraduzione(Risorse.Testi.Testo0527(), Risorse.Testi.Testo0528(), Risorse.Testi.Testo0529(), Risorse.Testi.Testo0530(), Risorse.Testi.Testo0531(), Risorse.Testi.Testo0532(), Risorse.Testi.Testo0533(), Risorse.Testi.Testo0534())
        ' No variant here, from Testo0536 to Testo0542, is borrowed or lent.
        AggiungiTraduzione(Risorse.Testi.Testo0535(), Risorse.Testi.Testo0536(), Risorse.Testi.Testo0537(), Risorse.Testi.Testo0538(), Risorse.Testi.Testo0539(), Risorse.Testi.Testo0540(), Risorse.Testi.Testo0541(), Risorse.Testi.Testo0542())
        ' Testo0544 to Testo0550 are called once each, as arguments 2 to 8 of this call alone.
        AggiungiTraduzione(Risorse.Testi.Testo0543(), Risorse.Testi.Testo0544(), Risorse.Testi.Testo0545(), Risorse.Testi.Testo0546(), Risorse.Testi.Testo0547(), Risorse.Testi.Testo0548(), Risorse.Testi.Testo0549(), Risorse.Testi.Testo0550())
        ' This row needs nothing from other rows: Testo0552 to Testo0558 are its own.
        AggiungiTraduzione(Risorse.Testi.Testo0551(), Risorse.Testi.Testo0552(), Risorse.Testi.Testo0553(), Risorse.Testi.Testo0554(), Risorse.Testi.Testo0555(), Risorse.Testi.Testo0556(), Risorse.Testi.Testo0557(), Risorse.Testi.Testo0558())
        ' Testo0560 to Testo0566 occur only here.
        AggiungiTraduzione(Risorse.Testi.Testo0559(), Risorse.Testi.Testo0560(), Risorse.Testi.Testo0561(), Risorse.Testi.Testo0562(), Risorse.Testi.Testo0563(), Risorse.Testi.Testo0564(), Risorse.Testi.Testo0565(), Risorse.Testi.Testo0566())
        ' Testo0568 to Testo0574 fill the seven language positions one each, and none of them is
        ' shared.
        AggiungiTraduzione(Risorse.Testi.Testo0567(), Risorse.Testi.Testo0568(), Risorse.Testi.Testo0569(), Risorse.Testi.Testo0570(), Risorse.Testi.Testo0571(), Risorse.Testi.Testo0572(), Risorse.Testi.Testo0573(), Risorse.Testi.Testo0574())
        ' Testo0576 to Testo0582 are referenced by this row alone in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0575(), Risorse.Testi.Testo0576(), Risorse.Testi.Testo0577(), Risorse.Testi.Testo0578(), Risorse.Testi.Testo0579(), Risorse.Testi.Testo0580(), Risorse.Testi.Testo0581(), Risorse.Testi.Testo0582())
        ' An edit to any of Testo0584 to Testo0590 affects only the phrase from Testo0583.
        AggiungiTraduzione(Risorse.Testi.Testo0583(), Risorse.Testi.Testo0584(), Risorse.Testi.Testo0585(), Risorse.Testi.Testo0586(), Risorse.Testi.Testo0587(), Risorse.Testi.Testo0588(), Risorse.Testi.Testo0589(), Risorse.Testi.Testo0590())
        ' Testo0592 to Testo0598 are unique to this row.
        AggiungiTraduzione(Risorse.Testi.Testo0591(), Risorse.Testi.Testo0592(), Risorse.Testi.Testo0593(), Risorse.Testi.Testo0594(), Risorse.Testi.Testo0595(), Risorse.Testi.Testo0596(), Risorse.Testi.Testo0597(), Risorse.Testi.Testo0598())
        ' Seven distinct accessors, Testo0600 to Testo0606, that no other row passes.
        AggiungiTraduzione(Risorse.Testi.Testo0599(), Risorse.Testi.Testo0600(), Risorse.Testi.Testo0601(), Risorse.Testi.Testo0602(), Risorse.Testi.Testo0603(), Risorse.Testi.Testo0604(), Risorse.Testi.Testo0605(), Risorse.Testi.Testo0606())
        ' Testo0608 to Testo0614 belong to this phrase alone.
        AggiungiTraduzione(Risorse.Testi.Testo0607(), Risorse.Testi.Testo0608(), Risorse.Testi.Testo0609(), Risorse.Testi.Testo0610(), Risorse.Testi.Testo0611(), Risorse.Testi.Testo0612(), Risorse.Testi.Testo0613(), Risorse.Testi.Testo0614())
        ' Testo0616 to Testo0622 are this row's own. In the Testo0623 row that follows, Testo0624
        ' fills two positions.
        AggiungiTraduzione(Risorse.Testi.Testo0615(), Risorse.Testi.Testo0616(), Risorse.Testi.Testo0617(), Risorse.Testi.Testo0618(), Risorse.Testi.Testo0619(), Risorse.Testi.Testo0620(), Risorse.Testi.Testo0621(), Risorse.Testi.Testo0622())
        ' Testo0624 fills both positions 2 and 7.
        AggiungiTraduzione(Risorse.Testi.Testo0623(), Risorse.Testi.Testo0624(), Risorse.Testi.Testo0625(), Risorse.Testi.Testo0626(), Risorse.Testi.Testo0627(), Risorse.Testi.Testo0628(), Risorse.Testi.Testo0624(), Risorse.Testi.Testo0629())
        ' After that repeated accessor, this row uses seven different ones again, Testo0631 to
        ' Testo0637, and none appears elsewhere.
        AggiungiTraduzione(Risorse.Testi.Testo0630(), Risorse.Testi.Testo0631(), Risorse.Testi.Testo0632(), Risorse.Testi.Testo0633(), Risorse.Testi.Testo0634(), Risorse.Testi.Testo0635(), Risorse.Testi.Testo0636(), Risorse.Testi.Testo0637())
        ' Testo0639 to Testo0645 are used only here. The two rows that follow instead reuse
        ' variants from the rows for Testo0244 and Testo0252.
        AggiungiTraduzione(Risorse.Testi.Testo0638(), Risorse.Testi.Testo0639(), Risorse.Testi.Testo0640(), Risorse.Testi.Testo0641(), Risorse.Testi.Testo0642(), Risorse.Testi.Testo0643(), Risorse.Testi.Testo0644(), Risorse.Testi.Testo0645())
        ' Arguments 2 to 8 repeat the row for Testo0244 exactly. Editing any of Testo0245 to
        ' Testo0251 changes both phrases.
        AggiungiTraduzione(Risorse.Testi.Testo0646(), Risorse.Testi.Testo0245(), Risorse.Testi.Testo0246(), Risorse.Testi.Testo0247(), Risorse.Testi.Testo0248(), Risorse.Testi.Testo0249(), Risorse.Testi.Testo0250(), Risorse.Testi.Testo0251())
        ' Positions 3 to 8 repeat the row for Testo0252. Only position 2 differs, with Testo0648
        ' here against Testo0253 there.
        AggiungiTraduzione(Risorse.Testi.Testo0647(), Risorse.Testi.Testo0648(), Risorse.Testi.Testo0254(), Risorse.Testi.Testo0255(), Risorse.Testi.Testo0256(), Risorse.Testi.Testo0257(), Risorse.Testi.Testo0258(), Risorse.Testi.Testo0259())
        ' Testo0650 to Testo0656 are this row's own, so this row sits between two rows that borrow
        ' variants from earlier in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0649(), Risorse.Testi.Testo0650(), Risorse.Testi.Testo0651(), Risorse.Testi.Testo0652(), Risorse.Testi.Testo0653(), Risorse.Testi.Testo0654(), Risorse.Testi.Testo0655(), Risorse.Testi.Testo0656())
        ' Testo0428 at position 6 is the same accessor as position 6 in the row for Testo0423. The
        ' other variants are this row's own.
        AggiungiTraduzione(Risorse.Testi.Testo0657(), Risorse.Testi.Testo0658(), Risorse.Testi.Testo0659(), Risorse.Testi.Testo0660(), Risorse.Testi.Testo0661(), Risorse.Testi.Testo0428(), Risorse.Testi.Testo0662(), Risorse.Testi.Testo0663())
        ' The Testo0657 row above takes Testo0428 from another phrase, but this row's variants,
        ' Testo0665 to Testo0671, are not used anywhere else.
        AggiungiTraduzione(Risorse.Testi.Testo0664(), Risorse.Testi.Testo0665(), Risorse.Testi.Testo0666(), Risorse.Testi.Testo0667(), Risorse.Testi.Testo0668(), Risorse.Testi.Testo0669(), Risorse.Testi.Testo0670(), Risorse.Testi.Testo0671())
        ' Testo0673 to Testo0679 occur only in this row.
        AggiungiTraduzione(Risorse.Testi.Testo0672(), Risorse.Testi.Testo0673(), Risorse.Testi.Testo0674(), Risorse.Testi.Testo0675(), Risorse.Testi.Testo0676(), Risorse.Testi.Testo0677(), Risorse.Testi.Testo0678(), Risorse.Testi.Testo0679())
        ' Testo0681 to Testo0687 fill positions 2 to 8, one accessor per language, and are not
        ' shared.
        AggiungiTraduzione(Risorse.Testi.Testo0680(), Risorse.Testi.Testo0681(), Risorse.Testi.Testo0682(), Risorse.Testi.Testo0683(), Risorse.Testi.Testo0684(), Risorse.Testi.Testo0685(), Risorse.Testi.Testo0686(), Risorse.Testi.Testo0687())
        ' Only this row passes Testo0689 to Testo0695.
        AggiungiTraduzione(Risorse.Testi.Testo0688(), Risorse.Testi.Testo0689(), Risorse.Testi.Testo0690(), Risorse.Testi.Testo0691(), Risorse.Testi.Testo0692(), Risorse.Testi.Testo0693(), Risorse.Testi.Testo0694(), Risorse.Testi.Testo0695())
        ' Testo0697 to Testo0703 belong to this phrase alone, so an edit here changes one row.
        AggiungiTraduzione(Risorse.Testi.Testo0696(), Risorse.Testi.Testo0697(), Risorse.Testi.Testo0698(), Risorse.Testi.Testo0699(), Risorse.Testi.Testo0700(), Risorse.Testi.Testo0701(), Risorse.Testi.Testo0702(), Risorse.Testi.Testo0703())
        ' Testo0705 to Testo0711 are unique to this row in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0704(), Risorse.Testi.Testo0705(), Risorse.Testi.Testo0706(), Risorse.Testi.Testo0707(), Risorse.Testi.Testo0708(), Risorse.Testi.Testo0709(), Risorse.Testi.Testo0710(), Risorse.Testi.Testo0711())
        ' Seven separate variants, Testo0713 to Testo0719, each called once while loading.
        AggiungiTraduzione(Risorse.Testi.Testo0712(), Risorse.Testi.Testo0713(), Risorse.Testi.Testo0714(), Risorse.Testi.Testo0715(), Risorse.Testi.Testo0716(), Risorse.Testi.Testo0717(), Risorse.Testi.Testo0718(), Risorse.Testi.Testo0719())
        ' Testo0721 to Testo0727 appear nowhere else in this routine.
        AggiungiTraduzione(Risorse.Testi.Testo0720(), Risorse.Testi.Testo0721(), Risorse.Testi.Testo0722(), Risorse.Testi.Testo0723(), Risorse.Testi.Testo0724(), Risorse.Testi.Testo0725(), Risorse.Testi.Testo0726(), Risorse.Testi.Testo0727())
        ' Testo0729 to Testo0735 are this row's own accessors, in the fixed language order.
        AggiungiTraduzione(Risorse.Testi.Testo0728(), Risorse.Testi.Testo0729(), Risorse.Testi.Testo0730(), Risorse.Testi.Testo0731(), Risorse.Testi.Testo0732(), Risorse.Testi.Testo0733(), Risorse.Testi.Testo0734(), Risorse.Testi.Testo0735())
        ' None of Testo0737 to Testo0743 is shared with another phrase.
        AggiungiTraduzione(Risorse.Testi.Testo0736(), Risorse.Testi.Testo0737(), Risorse.Testi.Testo0738(), Risorse.Testi.Testo0739(), Risorse.Testi.Testo0740(), Risorse.Testi.Testo0741(), Risorse.Testi.Testo0742(), Risorse.Testi.Testo0743())
        ' Testo0745 to Testo0751 are referenced only here.
        AggiungiTraduzione(Risorse.Testi.Testo0744(), Risorse.Testi.Testo0745(), Risorse.Testi.Testo0746(), Risorse.Testi.Testo0747(), Risorse.Testi.Testo0748(), Risorse.Testi.Testo0749(), Risorse.Testi.Testo0750(), Risorse.Testi.Testo0751())
        ' Testo0753 to Testo0759 give this phrase seven independent variants.
        AggiungiTraduzione(Risorse.Testi.Testo0752(), Risorse.Testi.Testo0753(), Risorse.Testi.Testo0754(), Risorse.Testi.Testo0755(), Risorse.Testi.Testo0756(), Risorse.Testi.Testo0757(), Risorse.Testi.Testo0758(), Risorse.Testi.Testo0759())
        ' Testo0761 to Testo0767 occur in this row alone.
        AggiungiTraduzione(Risorse.Testi.Testo0760(), Risorse.Testi.Testo0761(), Risorse.Testi.Testo0762(), Risorse.Testi.Testo0763(), Risorse.Testi.Testo0764(), Risorse.Testi.Testo0765(), Risorse.Testi.Testo0766(), Risorse.Testi.Testo0767())
        ' Testo0769 to Testo0775 fill the seven positions, and none of them is repeated.
        AggiungiTraduzione(Risorse.Testi.Testo0768(), Risorse.Testi.Testo0769(), Risorse.Testi.Testo0770(), Risorse.Testi.Testo0771(), Risorse.Testi.Testo0772(), Risorse.Testi.Testo0773(), Risorse.Testi.Testo0774(), Risorse.Testi.Testo0775())
        ' An edit to Testo0777 to Testo0783 reaches only the phrase from Testo0776.
        AggiungiTraduzione(Risorse.Testi.Testo0776(), Risorse.Testi.Testo0777(), Risorse.Testi.Testo0778(), Risorse.Testi.Testo0779(), Risorse.Testi.Testo0780(), Risorse.Testi.Testo0781(), Risorse.Testi.Testo0782(), Risorse.Testi.Testo0783())
        ' Testo0785 to Testo0791 are this row's own. The Testo0792 row that follows needs only
        ' four distinct accessors.
        AggiungiTraduzione(Risorse.Testi.Testo0784(), Risorse.Testi.Testo0785(), Risorse.Testi.Testo0786(), Risorse.Testi.Testo0787(), Risorse.Testi.Testo0788(), Risorse.Testi.Testo0789(), Risorse.Testi.Testo0790(), Risorse.Testi.Testo0791())
        ' Testo0794 fills positions 3, 4 and 7. That leaves four distinct accessors among the
        ' seven variants.
        AggiungiTraduzione(Risorse.Testi.Testo0792(), Risorse.Testi.Testo0793(), Risorse.Testi.Testo0794(), Risorse.Testi.Testo0794(), Risorse.Testi.Testo0795(), Risorse.Testi.Testo0796(), Risorse.Testi.Testo0794(), Risorse.Testi.Testo0797())
        ' Apart from the first argument, this row matches the row for Testo0014 exactly. The row
        ' for Testo0439 also reuses Testo0015, Testo0016, Testo0017, Testo0019 and Testo0020, so a
        ' change to any of them reaches all three rows.
        AggiungiTraduzione(Risorse.Testi.Testo0798(), Risorse.Testi.Testo0015(), Risorse.Testi.Testo0016(), Risorse.Testi.Testo0016(), Risorse.Testi.Testo0017(), Risorse.Testi.Testo0018(), Risorse.Testi.Testo0019(), Risorse.Testi.Testo0020())
        ' The Testo0798 row above copies the variants of the Testo0014 row, but this row uses only
        ' accessors of its own, Testo0800 to Testo0806.
        AggiungiTraduzione(Risorse.Testi.Testo0799(), Risorse.Testi.Testo0800(), Risorse.Testi.Testo0801(), Risorse.Testi.Testo0802(), Risorse.Testi.Testo0803(), Risorse.Testi.Testo0804(), Risorse.Testi.Testo0805(), Risorse.Testi.Testo0806())
        ' Arguments 2 to 8 are identical to the row for Testo0320, including Testo0321 in
        ' positions 2 and 3.
        AggiungiTraduzione(Risorse.Testi.Testo0807(), Risorse.Testi.Testo0321(), Risorse.Testi.Testo0321(), Risorse.Testi.Testo0322(), Risorse.Testi.Testo0323(), Risorse.Testi.Testo0324(), Risorse.Testi.Testo0325(), Risorse.Testi.Testo0326())
        ' After the Testo0807 row, which takes all its variants from the Testo0320 row, this row
        ' again has seven unshared accessors, Testo0809 to Testo0815.
        AggiungiTraduzione(Risorse.Testi.Testo0808(), Risorse.Testi.Testo0809(), Risorse.Testi.Testo0810(), Risorse.Testi.Testo0811(), Risorse.Testi.Testo0812(), Risorse.Testi.Testo0813(), Risorse.Testi.Testo0814(), Risorse.Testi.Testo0815())
        ' Testo0817 to Testo0823 appear only in this row.
        AggiungiTraduzione(Risorse.Testi.Testo0816(), Risorse.Testi.Testo0817(), Risorse.Testi.Testo0818(), Risorse.Testi.Testo0819(), Risorse.Testi.Testo0820(), Risorse.Testi.Testo0821(), Risorse.Testi.Testo0822(), Risorse.Testi.Testo0823())
        ' Testo0825 to Testo0831 belong to this phrase alone.
        AggiungiTraduzione(Risorse.Testi.Testo0824(), Risorse.Testi.Testo0825(), Risorse.Testi.Testo0826(), Risorse.Testi.Testo0827(), Risorse.Testi.Testo0828(), Risorse.Testi.Testo0829(), Risorse.Testi.Testo0830(), Risorse.Testi.Testo0831())
        ' Testo0833 to Testo0839 are called once each, as this row's variants, and nowhere else.
        AggiungiTraduzione(Risorse.Testi.Testo0832(), Risorse.Testi.Testo0833(), Risorse.Testi.Testo0834(), Risorse.Testi.Testo0835(), Risorse.Testi.Testo0836(), Risorse.Testi.Testo0837(), Risorse.Testi.Testo0838(), Risorse.Testi.Testo0839())
        ' No other row passes Testo0841 to Testo0847.
        AggiungiTraduzione(Risorse.Testi.Testo0840(), Risorse.Testi.Testo0841(), Risorse.Testi.Testo0842(), Risorse.Testi.Testo0843(), Risorse.Testi.Testo0844(), Risorse.Testi.Testo0845(), Risorse.Testi.Testo0846(), Risorse.Testi.Testo0847())
        ' Testo0849 to Testo0855 fill positions 2 to 8 one each and are not shared.
        AggiungiTraduzione(Risorse.Testi.Testo0848(), Risorse.Testi.Testo0849(), Risorse.Testi.Testo0850(), Risorse.Testi.Testo0851(), Risorse.Testi.Testo0852(), Risorse.Testi.Testo0853(), Risorse.Testi.Testo0854(), Risorse.Testi.Testo0855())
        ' Testo0857 to Testo0863 are unique to this row within the table.
        AggiungiTraduzione(Risorse.Testi.Testo0856(), Risorse.Testi.Testo0857(), Risorse.Testi.Testo0858(), Risorse.Testi.Testo0859(), Risorse.Testi.Testo0860(), Risorse.Testi.Testo0861(), Risorse.Testi.Testo0862(), Risorse.Testi.Testo0863())
        ' Editing any of Testo0865 to Testo0871 affects only this phrase.
        AggiungiTraduzione(Risorse.Testi.Testo0864(), Risorse.Testi.Testo0865(), Risorse.Testi.Testo0866(), Risorse.Testi.Testo0867(), Risorse.Testi.Testo0868(), Risorse.Testi.Testo0869(), Risorse.Testi.Testo0870(), Risorse.Testi.Testo0871())
        ' Testo0873 to Testo0879 occur only here.
        AggiungiTraduzione(Risorse.Testi.Testo0872(), Risorse.Testi.Testo0873(), Risorse.Testi.Testo0874(), Risorse.Testi.Testo0875(), Risorse.Testi.Testo0876(), Risorse.Testi.Testo0877(), Risorse.Testi.Testo0878(), Risorse.Testi.Testo0879())
        ' Seven distinct variant accessors, Testo0881 to Testo0887, none of them lent to another
        ' row.
        AggiungiTraduzione(Risorse.Testi.Testo0880(), Risorse.Testi.Testo0881(), Risorse.Testi.Testo0882(), Risorse.Testi.Testo0883(), Risorse.Testi.Testo0884(), Risorse.Testi.Testo0885(), Risorse.Testi.Testo0886(), Risorse.Testi.Testo0887())
        ' Testo0889 to Testo0895 belong to this row alone.
        AggiungiTraduzione(Risorse.Testi.Testo0888(), Risorse.Testi.Testo0889(), Risorse.Testi.Testo0890(), Risorse.Testi.Testo0891(), Risorse.Testi.Testo0892(), Risorse.Testi.Testo0893(), Risorse.Testi.Testo0894(), Risorse.Testi.Testo0895())
        ' Testo0897 to Testo0903 are this phrase's own variants.
        AggiungiTraduzione(Risorse.Testi.Testo0896(), Risorse.Testi.Testo0897(), Risorse.Testi.Testo0898(), Risorse.Testi.Testo0899(), Risorse.Testi.Testo0900(), Risorse.Testi.Testo0901(), Risorse.Testi.Testo0902(), Risorse.Testi.Testo0903())
        ' Testo0905 to Testo0911 appear in no other call of this routine.
        AggiungiTraduzione(Risorse.Testi.Testo0904(), Risorse.Testi.Testo0905(), Risorse.Testi.Testo0906(), Risorse.Testi.Testo0907(), Risorse.Testi.Testo0908(), Risorse.Testi.Testo0909(), Risorse.Testi.Testo0910(), Risorse.Testi.Testo0911())
        ' Testo0913 to Testo0919 are unshared. The Testo0920 row that follows borrows Testo0440
        ' and Testo0020 from other phrases.
        AggiungiTraduzione(Risorse.Testi.Testo0912(), Risorse.Testi.Testo0913(), Risorse.Testi.Testo0914(), Risorse.Testi.Testo0915(), Risorse.Testi.Testo0916(), Risorse.Testi.Testo0917(), Risorse.Testi.Testo0918(), Risorse.Testi.Testo0919())
        ' Testo0440 at position 6 also appears in the row for Testo0439. Testo0020 at position 8
        ' also appears in the rows for Testo0014, Testo0439 and Testo0798, so a change to
        ' Testo0020 reaches four rows.
        AggiungiTraduzione(Risorse.Testi.Testo0920(), Risorse.Testi.Testo0921(), Risorse.Testi.Testo0922(), Risorse.Testi.Testo0923(), Risorse.Testi.Testo0924(), Risorse.Testi.Testo0440(), Risorse.Testi.Testo0925(), Risorse.Testi.Testo0020())
        ' This row's variants, Testo0927 to Testo0933, are used nowhere else, unlike the two
        ' borrowed ones in the row above.
        AggiungiTraduzione(Risorse.Testi.Testo0926(), Risorse.Testi.Testo0927(), Risorse.Testi.Testo0928(), Risorse.Testi.Testo0929(), Risorse.Testi.Testo0930(), Risorse.Testi.Testo0931(), Risorse.Testi.Testo0932(), Risorse.Testi.Testo0933())
        ' Testo0935 to Testo0941 occur only in this row.
        AggiungiTraduzione(Risorse.Testi.Testo0934(), Risorse.Testi.Testo0935(), Risorse.Testi.Testo0936(), Risorse.Testi.Testo0937(), Risorse.Testi.Testo0938(), Risorse.Testi.Testo0939(), Risorse.Testi.Testo0940(), Risorse.Testi.Testo0941())
        ' Testo0943 to Testo0949 fill the seven language positions and are not shared.
        AggiungiTraduzione(Risorse.Testi.Testo0942(), Risorse.Testi.Testo0943(), Risorse.Testi.Testo0944(), Risorse.Testi.Testo0945(), Risorse.Testi.Testo0946(), Risorse.Testi.Testo0947(), Risorse.Testi.Testo0948(), Risorse.Testi.Testo0949())
        ' Testo0951 to Testo0957 belong to this phrase alone.
        AggiungiTraduzione(Risorse.Testi.Testo0950(), Risorse.Testi.Testo0951(), Risorse.Testi.Testo0952(), Risorse.Testi.Testo0953(), Risorse.Testi.Testo0954(), Risorse.Testi.Testo0955(), Risorse.Testi.Testo0956(), Risorse.Testi.Testo0957())
        ' Only this row passes Testo0959 to Testo0965.
        AggiungiTraduzione(Risorse.Testi.Testo0958(), Risorse.Testi.Testo0959(), Risorse.Testi.Testo0960(), Risorse.Testi.Testo0961(), Risorse.Testi.Testo0962(), Risorse.Testi.Testo0963(), Risorse.Testi.Testo0964(), Risorse.Testi.Testo0965())
        ' Testo0967 to Testo0973 are unique to this row, so an edit to them stays with this
        ' phrase.
        AggiungiTraduzione(Risorse.Testi.Testo0966(), Risorse.Testi.Testo0967(), Risorse.Testi.Testo0968(), Risorse.Testi.Testo0969(), Risorse.Testi.Testo0970(), Risorse.Testi.Testo0971(), Risorse.Testi.Testo0972(), Risorse.Testi.Testo0973())
        ' Testo0975 to Testo0981 are this row's own accessors.
        AggiungiTraduzione(Risorse.Testi.Testo0974(), Risorse.Testi.Testo0975(), Risorse.Testi.Testo0976(), Risorse.Testi.Testo0977(), Risorse.Testi.Testo0978(), Risorse.Testi.Testo0979(), Risorse.Testi.Testo0980(), Risorse.Testi.Testo0981())
        ' Testo0983 to Testo0989 appear nowhere else in the table.
        AggiungiTraduzione(Risorse.Testi.Testo0982(), Risorse.Testi.Testo0983(), Risorse.Testi.Testo0984(), Risorse.Testi.Testo0985(), Risorse.Testi.Testo0986(), Risorse.Testi.Testo0987(), Risorse.Testi.Testo0988(), Risorse.Testi.Testo0989())
        ' Seven separate variants, Testo0991 to Testo0997, each passed once.
        AggiungiTraduzione(Risorse.Testi.Testo0990(), Risorse.Testi.Testo0991(), Risorse.Testi.Testo0992(), Risorse.Testi.Testo0993(), Risorse.Testi.Testo0994(), Risorse.Testi.Testo0995(), Risorse.Testi.Testo0996(), Risorse.Testi.Testo0997())
        ' Testo0999 to Testo1005 belong only to this row.
        AggiungiTraduzione(Risorse.Testi.Testo0998(), Risorse.Testi.Testo0999(), Risorse.Testi.Testo1000(), Risorse.Testi.Testo1001(), Risorse.Testi.Testo1002(), Risorse.Testi.Testo1003(), Risorse.Testi.Testo1004(), Risorse.Testi.Testo1005())
        ' Testo1007 to Testo1013 are not shared with any other phrase.
        AggiungiTraduzione(Risorse.Testi.Testo1006(), Risorse.Testi.Testo1007(), Risorse.Testi.Testo1008(), Risorse.Testi.Testo1009(), Risorse.Testi.Testo1010(), Risorse.Testi.Testo1011(), Risorse.Testi.Testo1012(), Risorse.Testi.Testo1013())
        ' Testo1015 to Testo1021 occur only here.
        AggiungiTraduzione(Risorse.Testi.Testo1014(), Risorse.Testi.Testo1015(), Risorse.Testi.Testo1016(), Risorse.Testi.Testo1017(), Risorse.Testi.Testo1018(), Risorse.Testi.Testo1019(), Risorse.Testi.Testo1020(), Risorse.Testi.Testo1021())
        ' Testo1023 to Testo1029 fill positions 2 to 8 one each and are unique to this row.
        AggiungiTraduzione(Risorse.Testi.Testo1022(), Risorse.Testi.Testo1023(), Risorse.Testi.Testo1024(), Risorse.Testi.Testo1025(), Risorse.Testi.Testo1026(), Risorse.Testi.Testo1027(), Risorse.Testi.Testo1028(), Risorse.Testi.Testo1029())
        ' Testo1031 to Testo1037 are this row's own. In the next row, Testo1039 fills two
        ' positions.
        AggiungiTraduzione(Risorse.Testi.Testo1030(), Risorse.Testi.Testo1031(), Risorse.Testi.Testo1032(), Risorse.Testi.Testo1033(), Risorse.Testi.Testo1034(), Risorse.Testi.Testo1035(), Risorse.Testi.Testo1036(), Risorse.Testi.Testo1037())
        ' Testo1039 fills positions 2 and 3.
        AggiungiTraduzione(Risorse.Testi.Testo1038(), Risorse.Testi.Testo1039(), Risorse.Testi.Testo1039(), Risorse.Testi.Testo1040(), Risorse.Testi.Testo1041(), Risorse.Testi.Testo1042(), Risorse.Testi.Testo1043(), Risorse.Testi.Testo1044())
        ' Last of the 141 rows. Its variants, Testo1046 to Testo1052, occur only here. This call
        ' is passed only if every earlier accessor call and every earlier AggiungiTraduzione call
        ' returned without throwing, and once it returns the routine ends.
        AggiungiTraduzione(Risorse.Testi.Testo1045(), Risorse.Testi.Testo1046(), Risorse.Testi.Testo1047(), Risorse.Testi.Testo1048(), Risorse.Testi.Testo1049(), Risorse.Testi.Testo1050(), Risorse.Testi.Testo1051(), Risorse.Testi.Testo1052())
    End Sub

End Module

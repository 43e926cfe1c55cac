' Keeps one building's seismic survey sheet in public fields and copies it to and from a binary
' stream as tagged values. Serialize writes an opening bracket, then every field as a one-byte tag
' with its value, then a tag 0 switch to the second tag table, then the remaining fields, and
' finally a closing bracket. inSerialize reads that stream back until the closing code and picks
' each field from the pair of current block and tag. Twelve masonry objects and four limit-state
' objects write and read their own data inside the same stream, each behind a tag and a spacer
' integer. The tag constants are the contract between the two methods, so each tag's block, number
' and value type must agree on both sides. ScheetMaker uses none of the sheet's fields and turns a
' text file into a file of segment lengths.
Imports System.IO
Imports BaseLyr

''' <summary>
''' One building's seismic survey sheet. All state is held in public fields, with no properties or
''' validation, so any value a caller assigns is saved as it is. Serialize and inSerialize map each
''' field to a one-byte tag in one of two tag blocks, told apart by a block switch in the stream.
''' ScheetMaker reads and writes only the files it is given and does not touch the fields.
''' </summary>
Public Class SeismicSheet

    ''' <summary>
    ''' Tag 0 holds no field. In the stream it introduces a one-byte block number, which inSerialize
    ''' keeps in ver and uses to pick the table that decodes the tags after it. The reader also
    ''' takes code 253 as the end of the sheet, so neither 0 nor 253 may be given to a field in
    ''' either block.
    ''' </summary>
    Const BFILE_BASE As Byte = 0
    ''' <summary>
    ''' inSerialize matches block 0 tags by value, so their order in this list, and the order in
    ''' which Serialize writes them, has no effect on reading. Each value must stay unique within
    ''' block 0 and must not be 0 or 253. Once files exist, neither a tag's number nor its field's
    ''' value type can change without older files decoding into the wrong field or from the wrong
    ''' bytes.
    ''' </summary>
    Const BFILE_SHEETNUM As Byte = 1
    ''' <summary>
    ''' The sheet's own day, month and year each have a tag and are stored as Integers. The three
    ''' later date groups at tags 72 to 80 are stored as strings, so changing the type of one group
    ''' says nothing about the other.
    ''' </summary>
    Const BFILE_DAY As Byte = 2
    Const BFILE_MONTH As Byte = 3
    Const BFILE_YEAR As Byte = 4
    Const BFILE_BUILDINGSCOUNT As Byte = 5
    Const BFILE_BUILDINGNUM As Byte = 6
    ''' <summary>
    ''' Tags 7 to 9 carry the three place-name strings. The Istat number fields declared beside
    ''' these names have no tag of their own.
    ''' </summary>
    Const BFILE_REGIONE As Byte = 7
    Const BFILE_PROVINCIA As Byte = 8
    Const BFILE_COMUNE As Byte = 9
    ''' <summary>
    ''' Numbering jumps from 9 to 12 here. No block 0 Case lists 10 or 11, so either byte read as a
    ''' tag before the block switch reaches Case Else and raises error 200. A new block 0 field
    ''' could take one of these values only if Serialize and the block 0 Case list gain it together.
    ''' </summary>
    Const BFILE_FRAZLOC As Byte = 12
    Const BFILE_ADDRESS As Byte = 13
    Const BFILE_CIVICO As Byte = 14
    Const BFILE_CAP As Byte = 15
    Const BFILE_INSIDECENTER As Byte = 16
    Const BFILE_FOGLIO As Byte = 17
    Const BFILE_ALL As Byte = 18
    Const BFILE_PAR1 As Byte = 19
    Const BFILE_PAR2 As Byte = 20
    Const BFILE_PAR3 As Byte = 21
    Const BFILE_PAR4 As Byte = 22
    ''' <summary>
    ''' Tag 23 carries an enum. Serialize hands the enum value to BinaryWrite and inSerialize reads
    ''' it with GetInteger, so whatever BinaryWrite emits for this argument must be what GetInteger
    ''' consumes. Every enum tag in both blocks depends on the same pairing.
    ''' </summary>
    Const BFILE_POSITION As Byte = 23
    ''' <summary>
    ''' Tags 24 to 26 carry Singles, and inSerialize reads each one with GetSingle. Changing one of
    ''' these fields to Double would pick a different BinaryWrite overload and would need a
    ''' different Get call in the reader.
    ''' </summary>
    Const BFILE_EAST As Byte = 24
    Const BFILE_NORTH As Byte = 25
    Const BFILE_SLM As Byte = 26
    Const BFILE_FUSONUM As Byte = 27
    Const BFILE_FUSOEW As Byte = 28
    Const BFILE_SYSTEMREF As Byte = 29
    Const BFILE_USECODE As Byte = 30
    Const BFILE_CURRENTDESTINATION As Byte = 31
    Const BFILE_BUILDINGNAME As Byte = 32
    Const BFILE_OWNER As Byte = 33
    Const BFILE_OWNERISPUBLIC As Byte = 34
    Const BFILE_USER As Byte = 35
    Const BFILE_ISBCA As Byte = 36
    Const BFILE_OBJECTTYPE As Byte = 37
    Const BFILE_HIERARCHY As Byte = 38
    Const BFILE_FLOORSCOUNT As Byte = 39
    Const BFILE_FLOORHEIGTH As Byte = 40
    Const BFILE_FLOORAREA As Byte = 41
    Const BFILE_PROJECTYEAR As Byte = 42
    Const BFILE_BUILDINGENDYEAR As Byte = 43
    Const BFILE_NOINTERVENTION As Byte = 44
    Const BFILE_BEFORESEISMICCLASS As Byte = 45
    Const BFILE_LASTINTERVYEAR As Byte = 46
    Const BFILE_INTERVENTION As Byte = 47
    Const BFILE_MAINMATERIAL As Byte = 48
    Const BFILE_OTHERMAINMATERIAL As Byte = 49
    Const BFILE_BUILDINGUSED As Byte = 50
    Const BFILE_PEOPLEINBUILDING As Byte = 51
    Const BFILE_OPENFOR As Byte = 52
    Const BFILE_WEAKPEOPLE As Byte = 53
    Const BFILE_MORPHOLOGY As Byte = 54
    Const BFILE_LANDSLIDE As Byte = 55
    Const BFILE_DESTINETIONCODE0 As Byte = 56
    Const BFILE_DESTINETION0 As Byte = 57
    Const BFILE_DESTINETIONCODENEW As Byte = 58
    Const BFILE_DESTINETIONNEW As Byte = 59
    ''' <summary>
    ''' Tags 60 to 67 are Booleans and 68 is the OtherTypeName string. The reader assigns each one
    ''' on its own, and nothing makes them exclusive, so any mix of these flags can be True after a
    ''' load.
    ''' </summary>
    Const BFILE_OVERELEVATION As Byte = 60
    Const BFILE_EXPANSION As Byte = 61
    Const BFILE_DESTINATIONCHANGE As Byte = 62
    Const BFILE_STRUCTUTRALCHANGE1 As Byte = 63
    Const BFILE_STRUCTUTRALCHANGE2 As Byte = 64
    Const BFILE_SEISMICIMPROVEMENT As Byte = 65
    Const BFILE_ONLYREPAIR As Byte = 66
    Const BFILE_OTHERTYPE As Byte = 67
    Const BFILE_OTHERTYPENAME As Byte = 68
    Const BFILE_EVENTCODE1 As Byte = 69
    Const BFILE_EVENTCODE2 As Byte = 70
    Const BFILE_EVENTCODE3 As Byte = 71
    ''' <summary>
    ''' The three dates are grouped by part, not date by date: 72 to 74 are the days, 75 to 77 the
    ''' months and 78 to 80 the years. A tag's number is all that ties it to its field, so this
    ''' grouping only has to match the Case list.
    ''' </summary>
    Const BFILE_DATE1DAY As Byte = 72
    Const BFILE_DATE2DAY As Byte = 73
    Const BFILE_DATE3DAY As Byte = 74
    Const BFILE_DATE1MONTH As Byte = 75
    Const BFILE_DATE2MONTH As Byte = 76
    Const BFILE_DATE3MONTH As Byte = 77
    Const BFILE_DATE1YEAR As Byte = 78
    Const BFILE_DATE2YEAR As Byte = 79
    Const BFILE_DATE3YEAR As Byte = 80
    ''' <summary>
    ''' Tags 81 to 83 are strings, read with the same GetString call as the date parts before them.
    ''' </summary>
    Const BFILE_INTERVENTTYPE1 As Byte = 81
    Const BFILE_INTERVENTTYPE2 As Byte = 82
    Const BFILE_INTERVENTTYPE3 As Byte = 83
    Const BFILE_PERIMETER As Byte = 84
    Const BFILE_LANDSLIDER4 As Byte = 85
    Const BFILE_ALLUVIONR4 As Byte = 86
    ''' <summary>
    ''' Tags 87 and 89 carry enum numbers, and 88 and 90 carry the strings that follow them. The
    ''' reader treats each enum and its text as unrelated fields.
    ''' </summary>
    Const BFILE_ORGANIZATIONSYSTEMCA As Byte = 87
    Const BFILE_OTHERSYSTEMCA As Byte = 88
    Const BFILE_ORGANIZATIONSYSTEMSTEEL As Byte = 89
    Const BFILE_OTHERSYSTEMSTEEL As Byte = 90

    ''' <summary>
    ''' Tags 91 to 102 mark the twelve nested BaseTypologyMaterial objects. In the stream each of
    ''' these tags is followed by a spacer integer and then the object's own data, not by a plain
    ''' value of this sheet.
    ''' </summary>
    Const BFILE_MASONRYPIETRAME As Byte = 91
    Const BFILE_MASONRYSBOZZATI As Byte = 92
    Const BFILE_MASONRYSPACCO As Byte = 93
    Const BFILE_MASONRYTENERA As Byte = 94
    Const BFILE_MASONRYSQUADRATI As Byte = 95
    Const BFILE_MASONRYPIENI As Byte = 96
    Const BFILE_MASONRYSEMIPIENI As Byte = 97
    Const BFILE_MASONRYFORATI As Byte = 98
    Const BFILE_MASONRYFORATISECCO As Byte = 99
    Const BFILE_MASONRYCALCESTRUZZO As Byte = 100
    Const BFILE_MASONRYCALCESTRUZZOSEMIPIENI As Byte = 101
    Const BFILE_MASONRYOTHER As Byte = 102

    ''' <summary>
    ''' Tags 103 to 124 are Booleans, apart from the enum at 110 and the strings at 109, 111 and
    ''' 118. The reader decodes each one with GetBoolean, GetInteger or GetString to match.
    ''' </summary>
    Const BFILE_VAULTNOCHAIN As Byte = 103
    Const BFILE_VAULTWITHCHAIN As Byte = 104
    Const BFILE_FLEXDIAPHRAM As Byte = 105
    Const BFILE_SEMIRIGIDDIAPHRAM As Byte = 106
    Const BFILE_RIGIDDIAPHRAM As Byte = 107
    Const BFILE_OTHERDIAPHRAM As Byte = 108
    Const BFILE_OTHERDIAPHRAMNAME As Byte = 109
    Const BFILE_ROOF As Byte = 110
    Const BFILE_OTHERROOF As Byte = 111
    Const BFILE_IRREGULARPLANPARTITION As Byte = 112
    Const BFILE_IRREGULARVERTICALPARTITION As Byte = 113
    Const BFILE_PARTIALVERTICALPARTITION As Byte = 114
    Const BFILE_FRAGILECOLLAPSE As Byte = 115
    Const BFILE_PILOTIS As Byte = 116
    Const BFILE_OTHERPARTITION As Byte = 117
    Const BFILE_OTHERPARTITIONNAME As Byte = 118
    Const BFILE_PLINTHBLOCK As Byte = 119
    Const BFILE_CONNECTEDPLINTH As Byte = 120
    Const BFILE_REVERSEDBEAM As Byte = 121
    Const BFILE_PLATE As Byte = 122
    Const BFILE_DEEPFOUNDATION As Byte = 123
    Const BFILE_STEPSFOUNDATION As Byte = 124
    ''' <summary>
    ''' Tag 125 is an enum in block 0 and is read with GetInteger. In block 1 the same number is
    ''' CustomizeTab12, read with GetBoolean. Only the block switch tells the reader which one a
    ''' byte of 125 stands for.
    ''' </summary>
    Const BFILE_PERIOD As Byte = 125
    ''' <summary>
    ''' Tags 126 to 129 introduce the four limit-state objects, and each is followed by a spacer
    ''' integer and that object's own data. In block 1 these numbers are CustomizeTab18 to
    ''' CustomizeTab23. Decoding a tag in the wrong block would therefore hand a Boolean's bytes to
    ''' a limit-state reader, or the reverse.
    ''' </summary>
    Const BFILE_SLO As Byte = 126
    Const BFILE_SLD As Byte = 127
    Const BFILE_SLV As Byte = 128
    Const BFILE_SLC As Byte = 129

    ''' <summary>
    ''' Block 0 has no tag 130, so a 130 read before the switch falls to Case Else. In block 1, 130
    ''' is BFILE_CUSTOMIZETAB26_28. Tags pick up again at 131 with eleven Boolean test flags.
    ''' </summary>
    Const BFILE_GEOLOGICALMAPS As Byte = 131
    Const BFILE_EXISTINGTEST As Byte = 132
    Const BFILE_INSITUTEST As Byte = 133
    Const BFILE_GEOGNOSTINGTEST As Byte = 134
    Const BFILE_SPT_CPT As Byte = 135
    Const BFILE_DOWNORCROSS_HOLE As Byte = 136
    Const BFILE_SURFACESEISMICTEST As Byte = 137
    Const BFILE_GRANULOMETRICTEST As Byte = 138
    Const BFILE_TRIAXIALTEST As Byte = 139
    Const BFILE_SHEARTEST As Byte = 140
    Const BFILE_OTHERTEST As Byte = 141
    Const BFILE_OTHERTESTNAME As Byte = 142
    Const BFILE_CAVITY As Byte = 143
    Const BFILE_SEVERALSOIL As Byte = 144
    ''' <summary>
    ''' Tags 145 to 148 mix value types. Vs30, qc and Cu are Singles and Nspt is an Integer, so each
    ''' needs its own Get call in the reader.
    ''' </summary>
    Const BFILE_VS30 As Byte = 145
    Const BFILE_NSPT As Byte = 146
    Const BFILE_QC As Byte = 147
    Const BFILE_CU As Byte = 148
    Const BFILE_LIQUEFACTION As Byte = 149
    Const BFILE_ZW As Byte = 150
    Const BFILE_ZG As Byte = 151
    Const BFILE_LARGESOIL As Byte = 152
    ''' <summary>
    ''' Tags 153 to 155 are Single depths, and 156 to 158 are the density enums that go with them.
    ''' All three densities share SandDensityEnum.
    ''' </summary>
    Const BFILE_FINESANDDEPTH As Byte = 153
    Const BFILE_MEDIUMSANDDEPTH As Byte = 154
    Const BFILE_LARGESANDDEPTH As Byte = 155
    Const BFILE_FINESANDDENSITY As Byte = 156
    Const BFILE_MEDIUMSANDDENSITY As Byte = 157
    Const BFILE_LARGESANDDENSITY As Byte = 158
    ''' <summary>
    ''' Tag 159 is a string, 160 is a Single and 161 is a Boolean. These are three different value
    ''' types in consecutive tags, each with its own reader call.
    ''' </summary>
    Const BFILE_SOILCATEGORY As Byte = 159
    Const BFILE_ST As Byte = 160
    Const BFILE_RSL As Byte = 161
    Const BFILE_COMPACTSYMMETRICPLAN As Byte = 162
    Const BFILE_SIDERECTRATIO As Byte = 163
    Const BFILE_PROJECTIONSPERCENT As Byte = 164
    Const BFILE_RIGIDFLOORS As Byte = 165
    Const BFILE_HEIGTHELEMENTPERCENT As Byte = 166
    Const BFILE_CHANGEINKANDM As Byte = 167
    Const BFILE_MAXREDUCTIONINSECTION_P1 As Byte = 168
    Const BFILE_MAXREDUCTIONINSECTION_PT As Byte = 169
    Const BFILE_NOSTRUCTURALELEMENT As Byte = 170
    Const BFILE_BUILDINGISREGULAR As Byte = 171
    ''' <summary>
    ''' Tags 172 and 173 are a Boolean and a Single held as two separate fields. Serialize writes
    ''' both every time and does not let one decide whether the other is written.
    ''' </summary>
    Const BFILE_CONFIDENCEFACTOR_PCM As Byte = 172
    Const BFILE_CONFIDENCEFACTOR_VALUE As Byte = 173

    ''' <summary>
    ''' Tags 174 to 177 are three enums around one Boolean. LC, StructuralDetails and
    ''' MaterialProperty are read with GetInteger, and OriginalProject is read with GetBoolean.
    ''' </summary>
    Const BFILE_LC As Byte = 174
    Const BFILE_ORIGINALPROJECT As Byte = 175
    Const BFILE_STRUCTURALDETAILS As Byte = 176
    Const BFILE_MATERIALPROPERTY As Byte = 177
    ''' <summary>
    ''' Tags 178 to 182 are Singles, and 183 is the string that goes with OtherElementSurvey.
    ''' </summary>
    Const BFILE_BEAMSURVEY As Byte = 178
    Const BFILE_COLUMNSURVEY As Byte = 179
    Const BFILE_WALLSURVEY As Byte = 180
    Const BFILE_NODESURVEY As Byte = 181
    Const BFILE_OTHERELEMENTSURVEY As Byte = 182
    Const BFILE_OTHERELEMENTSURVEYNAME As Byte = 183
    ''' <summary>
    ''' Tags 184 to 193 are Integer fields in Cls and Steel pairs, one pair per element, and 194 is
    ''' a string. The reader uses GetInteger for all ten Integers.
    ''' </summary>
    Const BFILE_BEAMTESTCLS As Byte = 184
    Const BFILE_BEAMTESTSTEEL As Byte = 185
    Const BFILE_COLUMNTESTCLS As Byte = 186
    Const BFILE_COLUMNTESTSTEEL As Byte = 187
    Const BFILE_WALLTESTCLS As Byte = 188
    Const BFILE_WALLTESTSTEEL As Byte = 189
    Const BFILE_NODETESTCLS As Byte = 190
    Const BFILE_NODETESTSTEEL As Byte = 191
    Const BFILE_OTHERELEMENTTESTCLS As Byte = 192
    Const BFILE_OTHERELEMENTTESTSTEEL As Byte = 193
    Const BFILE_OTHERELEMENTTESTNAME As Byte = 194
    Const BFILE_NONDESTRUCIVETESTA As Byte = 195
    Const BFILE_NONDESTRUCIVETESTB As Byte = 196
    Const BFILE_NONDESTRUCIVETESTC As Byte = 197
    ''' <summary>
    ''' Tags 198 to 201 are Singles, like the survey values at 178 to 182, and 202 is their name
    ''' string.
    ''' </summary>
    Const BFILE_BEAMLINKSURVEY As Byte = 198
    Const BFILE_COLUMNLINKSURVEY As Byte = 199
    Const BFILE_NODELINKSURVEY As Byte = 200
    Const BFILE_OTHERELEMENTLINKSURVEY As Byte = 201
    Const BFILE_OTHERELEMENTLINKSURVEYNAME As Byte = 202
    ''' <summary>
    ''' Tags 203 to 210 are Integer fields in Steel and Pin pairs, and 211 is the name string for
    ''' the other element.
    ''' </summary>
    Const BFILE_BEAMMATERIALTESTSTEEL As Byte = 203
    Const BFILE_BEAMMATERIALTESTPIN As Byte = 204
    Const BFILE_COLUMNMATERIALTESTSTEEL As Byte = 205
    Const BFILE_COLUMNMATERIALTESTPIN As Byte = 206
    Const BFILE_NODEMATERIALTESTSTEEL As Byte = 207
    Const BFILE_NODEMATERIALTESTPIN As Byte = 208
    Const BFILE_OTHERELEMENTMATERIALTESTSTEEL As Byte = 209
    Const BFILE_OTHERELEMENTMATERIALTESTPIN As Byte = 210
    Const BFILE_OTHERELEMENTMATERIALTESTNAME As Byte = 211
    ''' <summary>
    ''' Tags 212 to 223 are Booleans, except 222, which carries MasonryTestEnum by number. Tag 224
    ''' is the OtherMaterialName string.
    ''' </summary>
    Const BFILE_MASONRYORIGINALPROJECT As Byte = 212
    Const BFILE_MASONRYSTRUCTURALSURVEY As Byte = 213
    Const BFILE_MASONRYCRACKSURVEY As Byte = 214
    Const BFILE_EXTENSIVETEST As Byte = 215
    Const BFILE_GOODVERTICALLINK As Byte = 216
    Const BFILE_GOODFLOORWALLLINK As Byte = 217
    Const BFILE_FLOORBEAM As Byte = 218
    Const BFILE_LINTEL As Byte = 219
    Const BFILE_THRUSTDELETED As Byte = 220
    Const BFILE_VULNERABILITYELEMENT As Byte = 221
    Const BFILE_MASONRYTEST As Byte = 222
    Const BFILE_SIMPLEBUILDING As Byte = 223
    Const BFILE_OTHERMATERIALNAME As Byte = 224

    ''' <summary>
    ''' Tags 225 to 249 are the material Singles, grouped by property: _fc, then _ft, _tr and _E.
    ''' The _fc group, 225 to 229, has no steel fields, so steel values of that kind cannot be
    ''' stored.
    ''' </summary>
    Const BFILE_CLSFOUNDATION_FC As Byte = 225
    Const BFILE_CLSBEAM_FC As Byte = 226
    Const BFILE_MASONRY1_FC As Byte = 227
    Const BFILE_MASONRY2_FC As Byte = 228
    Const BFILE_OTHERMATERIAL_FC As Byte = 229
    ''' <summary>
    ''' The _ft group runs from 230 to 237 and includes the three steel fields. The _tr group at 238
    ''' to 242 leaves them out, as _fc does.
    ''' </summary>
    Const BFILE_CLSFOUNDATION_FT As Byte = 230
    Const BFILE_CLSBEAM_FT As Byte = 231
    Const BFILE_STEELBARS_FT As Byte = 232
    Const BFILE_STEELSECTION_FT As Byte = 233
    Const BFILE_STEELPIN_FT As Byte = 234
    Const BFILE_MASONRY1_FT As Byte = 235
    Const BFILE_MASONRY2_FT As Byte = 236
    Const BFILE_OTHERMATERIAL_FT As Byte = 237
    Const BFILE_CLSFOUNDATION_TR As Byte = 238
    Const BFILE_CLSBEAM_TR As Byte = 239
    Const BFILE_MASONRY1_TR As Byte = 240
    Const BFILE_MASONRY2_TR As Byte = 241
    Const BFILE_OTHERMATERIAL_TR As Byte = 242
    ''' <summary>
    ''' The _E group starts at 243 and closes block 0 with seven fields. The eighth,
    ''' OtherMaterial_E, has tag 1 of block 1, so this group is split across the block switch.
    ''' </summary>
    Const BFILE_CLSFOUNDATION_E As Byte = 243
    Const BFILE_CLSBEAM_E As Byte = 244
    Const BFILE_STEELBARS_E As Byte = 245
    Const BFILE_STEELSECTION_E As Byte = 246
    Const BFILE_STEELPIN_E As Byte = 247
    Const BFILE_MASONRY1_E As Byte = 248
    ''' <summary>
    ''' Block 0 ends at 249. Only 250 to 252 remain below the end code 253, and every field after
    ''' this point is stored in the second block.
    ''' </summary>
    Const BFILE_MASONRY2_E As Byte = 249

    ''' <summary>
    ''' The second block starts numbering again at 1. These values repeat block 0 tags (1 is also
    ''' BFILE_SHEETNUM), and only the block switch that Serialize writes with BFILE_BASE before them
    ''' tells the two apart. Inside this block every value must still be unique, because the inner
    ''' Select Case runs only the first Case that matches.
    ''' </summary>
    Const BFILE_OTHERMATERIAL_E As Byte = 1
    ''' <summary>
    ''' The _G group uses block 1 tags 2 to 9. It has eight members, all Singles, including the
    ''' steel fields.
    ''' </summary>
    Const BFILE_CLSFOUNDATION_G As Byte = 2
    Const BFILE_CLSBEAM_G As Byte = 3
    Const BFILE_STEELBARS_G As Byte = 4
    Const BFILE_STEELSECTION_G As Byte = 5
    Const BFILE_STEELPIN_G As Byte = 6
    Const BFILE_MASONRY1_G As Byte = 7
    Const BFILE_MASONRY2_G As Byte = 8
    Const BFILE_OTHERMATERIAL_G As Byte = 9
    ''' <summary>
    ''' Tags 10 to 28 are analysis settings. Tag 10 and the five stiffness tags are enums, 12 is a
    ''' Boolean, 27 and 28 are strings, and the rest are Singles.
    ''' </summary>
    Const BFILE_ANALYSISMETHOD As Byte = 10
    Const BFILE_Q As Byte = 11
    Const BFILE_MODEL2D As Byte = 12
    Const BFILE_MAINPERIODX As Byte = 13
    Const BFILE_MAINPERIODY As Byte = 14
    Const BFILE_MASSPERCENTX As Byte = 15
    Const BFILE_MASSPERCENTY As Byte = 16
    Const BFILE_BEAMSTIFFNESS As Byte = 17
    Const BFILE_BEAMSTIFFNESSREDUCTION As Byte = 18
    Const BFILE_COLUMNSTIFFNESS As Byte = 19
    Const BFILE_COLUMNSTIFFNESSREDUCTION As Byte = 20
    Const BFILE_MASONRYSTIFFNESS As Byte = 21
    Const BFILE_MASONRYSTIFFNESSREDUCTION As Byte = 22
    Const BFILE_OTHER1STIFFNESS As Byte = 23
    Const BFILE_OTHER1STIFFNESSREDUCTION As Byte = 24
    Const BFILE_OTHER2STIFFNESS As Byte = 25
    Const BFILE_OTHER2STIFFNESSREDUCTION As Byte = 26
    Const BFILE_OTHER1NAME As Byte = 27
    Const BFILE_OTHER2NAME As Byte = 28

    ''' <summary>
    ''' Tags 29 to 72 are all Singles, 44 tags in total. PGA takes 29 to 46: eight clc values, eight
    ''' clv values, then one cld and one clo. Tr takes 47 to 64 in the same layout, and the Alpha
    ''' values take 65 to 72.
    ''' </summary>
    Const BFILE_PGACLC_SHEARCOLLAPSE As Byte = 29
    Const BFILE_PGACLC_NODECOLLAPSE As Byte = 30
    Const BFILE_PGACLC_TOTALROTATION As Byte = 31
    Const BFILE_PGACLC_SOILLIMIT As Byte = 32
    Const BFILE_PGACLC_FOUNDATIONLIMIT As Byte = 33
    Const BFILE_PGACLC_LASTDEFORMATION As Byte = 34
    Const BFILE_PGACLC_OUTOFPLANRESISTENCE As Byte = 35
    Const BFILE_PGACLC_PLANRESISTENCE As Byte = 36
    Const BFILE_PGACLV_SHEARCOLLAPSE As Byte = 37
    Const BFILE_PGACLV_NODECOLLAPSE As Byte = 38
    Const BFILE_PGACLV_TOTALROTATION As Byte = 39
    Const BFILE_PGACLV_SOILLIMIT As Byte = 40
    Const BFILE_PGACLV_FOUNDATIONLIMIT As Byte = 41
    Const BFILE_PGACLV_LASTDEFORMATION As Byte = 42
    Const BFILE_PGACLV_OUTOFPLANRESISTENCE As Byte = 43
    Const BFILE_PGACLV_PLANRESISTENCE As Byte = 44
    Const BFILE_PGACLD_DAMAGEDEFORMATION As Byte = 45
    Const BFILE_PGACLO_DAMAGEDEFORMATION As Byte = 46
    ''' <summary>
    ''' The Tr tags repeat the PGA layout 18 places higher. Trclc_ShearCollapse is 47, where
    ''' PGAclc_ShearCollapse is 29, and Trclo_DamageDeformation is 64, where
    ''' PGAclo_DamageDeformation is 46.
    ''' </summary>
    Const BFILE_TRCLC_SHEARCOLLAPSE As Byte = 47
    Const BFILE_TRCLC_NODECOLLAPSE As Byte = 48
    Const BFILE_TRCLC_TOTALROTATION As Byte = 49
    Const BFILE_TRCLC_SOILLIMIT As Byte = 50
    Const BFILE_TRCLC_FOUNDATIONLIMIT As Byte = 51
    Const BFILE_TRCLC_LASTDEFORMATION As Byte = 52
    Const BFILE_TRCLC_OUTOFPLANRESISTENCE As Byte = 53
    Const BFILE_TRCLC_PLANRESISTENCE As Byte = 54
    Const BFILE_TRCLV_SHEARCOLLAPSE As Byte = 55
    Const BFILE_TRCLV_NODECOLLAPSE As Byte = 56
    Const BFILE_TRCLV_TOTALROTATION As Byte = 57
    Const BFILE_TRCLV_SOILLIMIT As Byte = 58
    Const BFILE_TRCLV_FOUNDATIONLIMIT As Byte = 59
    Const BFILE_TRCLV_LASTDEFORMATION As Byte = 60
    Const BFILE_TRCLV_OUTOFPLANRESISTENCE As Byte = 61
    Const BFILE_TRCLV_PLANRESISTENCE As Byte = 62
    Const BFILE_TRCLD_DAMAGEDEFORMATION As Byte = 63
    Const BFILE_TRCLO_DAMAGEDEFORMATION As Byte = 64
    ''' <summary>
    ''' The Alpha tags come in PGA and Tr pairs, four pairs from 65 to 72.
    ''' </summary>
    Const BFILE_ALPHA_UC_PGA As Byte = 65
    Const BFILE_ALPHA_UC_TR As Byte = 66
    Const BFILE_ALPHA_UV_PGA As Byte = 67
    Const BFILE_ALPHA_UV_TR As Byte = 68
    Const BFILE_ALPHA_ED_PGA As Byte = 69
    Const BFILE_ALPHA_ED_TR As Byte = 70
    Const BFILE_ALPHA_EO_PGA As Byte = 71
    Const BFILE_ALPHA_EO_TR As Byte = 72

    ''' <summary>
    ''' Tags 73 to 81 are Booleans, and 82 is the string for the other element.
    ''' </summary>
    Const BFILE_CRITICALFOUNDATION As Byte = 73
    Const BFILE_CRITICALBEAM As Byte = 74
    Const BFILE_CRITICALCOLUMN As Byte = 75
    Const BFILE_CRITICALRCWALL As Byte = 76
    Const BFILE_CRITICALMASONRY As Byte = 77
    Const BFILE_CRITICALFLOORSLAB As Byte = 78
    Const BFILE_CRITICALROOF As Byte = 79
    Const BFILE_CRITICALSTAIRCASE As Byte = 80
    Const BFILE_CRITICALOTHERELEMENT As Byte = 81
    Const BFILE_CRITICALOTHERELEMENTNAME As Byte = 82
    ''' <summary>
    ''' Tags 83 to 93 are Booleans, except the two name strings at 91 and 93.
    ''' </summary>
    Const BFILE_IMPROVINGFOUNDATION As Byte = 83
    Const BFILE_IMPROVINGDUCTILITY As Byte = 84
    Const BFILE_IMPROVINGNODE As Byte = 85
    Const BFILE_IMPROVINGWALL As Byte = 86
    Const BFILE_IMPROVINGCHAIN As Byte = 87
    Const BFILE_IMPROVINGSLAPORROOF As Byte = 88
    Const BFILE_IMPROVINGTHRUSTDELETED As Byte = 89
    Const BFILE_IMPROVINGOTHER1 As Byte = 90
    Const BFILE_IMPROVINGOTHER1NAME As Byte = 91
    Const BFILE_IMPROVINGOTHER2 As Byte = 92
    Const BFILE_IMPROVINGOTHER2NAME As Byte = 93
    ''' <summary>
    ''' Tags 94 to 96 are Integers and 97 to 99 are Singles. The reader changes from GetInteger to
    ''' GetSingle between the two trios.
    ''' </summary>
    Const BFILE_IMPROVINGCODE1 As Byte = 94
    Const BFILE_IMPROVINGCODE2 As Byte = 95
    Const BFILE_IMPROVINGCODE3 As Byte = 96
    Const BFILE_IMPROVINGCODE1_PERCENT As Byte = 97
    Const BFILE_IMPROVINGCODE2_PERCENT As Byte = 98
    Const BFILE_IMPROVINGCODE3_PERCENT As Byte = 99
    ''' <summary>
    ''' Tags 100 to 102 are Booleans. They are followed by six Singles at 103 to 108.
    ''' </summary>
    Const BFILE_CAPACITY_SLC As Byte = 100
    Const BFILE_CAPACITY_SLV As Byte = 101
    Const BFILE_CAPACITY_SLD As Byte = 102
    Const BFILE_IMPROVINGPGA1 As Byte = 103
    Const BFILE_IMPROVINGPGA2 As Byte = 104
    Const BFILE_IMPROVINGPGA3 As Byte = 105
    Const BFILE_IMPROVINGAPPROXIMATION1 As Byte = 106
    Const BFILE_IMPROVINGAPPROXIMATION2 As Byte = 107
    Const BFILE_IMPROVINGAPPROXIMATION3 As Byte = 108
    ''' <summary>
    ''' Note takes 109. The next tag used in block 1 is BFILE_CUSTOMIZETAB1 at 123.
    ''' </summary>
    Const BFILE_NOTE As Byte = 109

    ''' <summary>
    ''' Block 1 tags for the CustomizeTab flags. In block 0, 123 to 129 are BFILE_DEEPFOUNDATION
    ''' through BFILE_SLC. Serialize writes these flags last, after the block switch, so they are
    ''' never taken for those block 0 fields.
    ''' </summary>
    Const BFILE_CUSTOMIZETAB1 As Byte = 123
    Const BFILE_CUSTOMIZETAB2 As Byte = 124
    Const BFILE_CUSTOMIZETAB12 As Byte = 125
    Const BFILE_CUSTOMIZETAB18 As Byte = 126
    Const BFILE_CUSTOMIZETAB19 As Byte = 127
    Const BFILE_CUSTOMIZETAB22 As Byte = 128
    Const BFILE_CUSTOMIZETAB23 As Byte = 129
    ''' <summary>
    ''' 130 is the highest tag in block 1, and it has no meaning in block 0.
    ''' </summary>
    Const BFILE_CUSTOMIZETAB26_28 As Byte = 130

    ''' <summary>
    ''' SheetNum, day, month, year and BuildingsCount have explicit starting values, and BuildingNum
    ''' starts at 0. All six are written as Integers at tags 1 to 6. Nothing here checks BuildingNum
    ''' against BuildingsCount or checks the day and month against a calendar.
    ''' </summary>
    Public SheetNum As Integer = 0
    Public day As Integer = 1
    Public month As Integer = 12
    Public year As Integer = 2010
    Public BuildingsCount As Integer = 1
    Public BuildingNum As Integer
    ''' <summary>
    ''' Regione, Provincia and Comune have no initializer, so they start as Nothing, while Address
    ''' and Foglio start as empty strings. Serialize passes these fields to BinaryWrite as they are,
    ''' even when still Nothing.
    ''' </summary>
    Public Regione As String
    Public Provincia As String
    Public Comune As String
    ''' <summary>
    ''' IstatReg, IstatPro and IstatCom have no tag. Serialize does not write them and inSerialize
    ''' does not assign them, so they are not kept in the stream, and a load leaves whatever they
    ''' held before.
    ''' </summary>
    Public IstatReg As Integer
    Public IstatPro As Integer
    Public IstatCom As Integer
    ''' <summary>
    ''' Fraz_Loc also starts as Nothing, while Address just after it starts as an empty string.
    ''' </summary>
    Public Fraz_Loc As String
    Public Address As String = ""
    ''' <summary>
    ''' Civico and CAP are Integers written at tags 14 and 15, so only whole numbers are stored in
    ''' them.
    ''' </summary>
    Public Civico As Integer
    Public CAP As Integer
    ''' <summary>
    ''' InsideCenter is a Boolean at tag 16 and starts False.
    ''' </summary>
    Public InsideCenter As Boolean
    ''' <summary>
    ''' Foglio, All and par1 to par4 start as empty strings and are written at tags 17 to 22 in that
    ''' order.
    ''' </summary>
    Public Foglio As String = ""
    Public All As String = ""
    Public par1 As String = ""
    Public par2 As String = ""
    Public par3 As String = ""
    Public par4 As String = ""
    ''' <summary>
    ''' Enum fields are saved by their numeric value (BinaryWrite on the way out, GetInteger on the
    ''' way in). Members must keep their order: inserting or reordering one changes the meaning of
    ''' every sheet already saved. Here Isolato is stored as 0 and Angolo as 3.
    ''' </summary>
    Public Enum BuildingPosition
        Isolato
        Interno
        Estremo
        Angolo
    End Enum
    ''' <summary>
    ''' Position starts at Isolato, member 0.
    ''' </summary>
    Public Position As BuildingPosition
    ''' <summary>
    ''' A Single keeps 24 significant bits. A value of 4,500,000 lies between 2^22 and 2^23 and can
    ''' only be held in steps of 0.5, so finer digits of a large coordinate are lost in this field.
    ''' </summary>
    Public East As Single
    ''' <summary>
    ''' North and slm are Singles like East and are written at tags 25 and 26, so the same precision
    ''' limit applies to them.
    ''' </summary>
    Public North As Single
    Public slm As Single
    ''' <summary>
    ''' FusoNum is an Integer at tag 27, and FusoEW is a string at tag 28 with no initializer.
    ''' </summary>
    Public FusoNum As Integer
    Public FusoEW As String
    ''' <summary>
    ''' Saved by number like BuildingPosition. UTM is member 0.
    ''' </summary>
    Public Enum SystemRefEnum
        UTM
        ED50
        GB
    End Enum
    ''' <summary>
    ''' UTM is member 0, so this initializer gives the same value an unset field would have. A file
    ''' without BFILE_SYSTEMREF leaves it at UTM.
    ''' </summary>
    Public SystemRef As SystemRefEnum = SystemRefEnum.UTM
    ''' <summary>
    ''' UseCode, CurrentDestination, BuildingName, Owner, User and ObjectType start as empty strings
    ''' rather than Nothing.
    ''' </summary>
    Public UseCode As String = ""
    Public CurrentDestination As String = ""
    Public BuildingName As String = ""
    Public Owner As String = ""
    ''' <summary>
    ''' OwnerIsPublic and IsBCA are Booleans at tags 34 and 36 and start False.
    ''' </summary>
    Public OwnerIsPublic As Boolean
    Public User As String = ""
    Public IsBCA As Boolean
    Public ObjectType As String = ""
    ''' <summary>
    ''' Saved by number: Individuo is 0, Complesso 1 and Componente 2. Hierarchy starts at
    ''' Individuo.
    ''' </summary>
    Public Enum HierarchyEnum
        Individuo
        Complesso
        Componente
    End Enum
    Public Hierarchy As HierarchyEnum
    ''' <summary>
    ''' FloorsCount is an Integer, while FloorHeigth and FloorArea are Singles. A fractional floor
    ''' count cannot be held, and each of the two Singles keeps about seven significant digits.
    ''' </summary>
    Public FloorsCount As Integer
    Public FloorHeigth As Single
    Public FloorArea As Single
    ''' <summary>
    ''' ProjectYear and BuildingEndYear are Integers that start at 0, and so does LastIntervYear
    ''' below.
    ''' </summary>
    Public ProjectYear As Integer
    Public BuildingEndYear As Integer
    ''' <summary>
    ''' This is the only Boolean field here that starts True. A file without the
    ''' BFILE_NOINTERVENTION tag leaves it True, not False.
    ''' </summary>
    Public NoIntervention As Boolean = True
    ''' <summary>
    ''' BeforeSeismicClass starts False, unlike NoIntervention just above it.
    ''' </summary>
    Public BeforeSeismicClass As Boolean
    Public LastIntervYear As Integer
    ''' <summary>
    ''' Saved by number: Adeguamento is 0, Miglioramento 1 and Altro 2. Intervention starts at
    ''' Adeguamento.
    ''' </summary>
    Public Enum InterventionEnum
        Adeguamento
        Miglioramento
        Altro
    End Enum
    Public Intervention As InterventionEnum
    ''' <summary>
    ''' Eight members, saved as 0 to 7, with Altro at 7. OtherMainMaterial is a separate string at
    ''' its own tag, and nothing in this class ties it to MainMaterial being Altro.
    ''' </summary>
    Public Enum MainMaterialEnum
        CA
        Acciaio
        Acciaio_Cls
        Muratura
        Legno
        Muratura_CA
        Prefabb_CA_CAP
        Altro
    End Enum
    Public MainMaterial As MainMaterialEnum
    Public OtherMainMaterial As String = ""
    ''' <summary>
    ''' BuildingUsed, OpenFor and WeakPeople are Booleans, and PeopleInBuilding is an Integer. Each
    ''' has its own tag between 50 and 53.
    ''' </summary>
    Public BuildingUsed As Boolean
    Public PeopleInBuilding As Integer
    Public OpenFor As Boolean
    Public WeakPeople As Boolean
    ''' <summary>
    ''' Stored as 0 to 3 in declaration order, from Cresata to Pianura. Morphology starts at
    ''' Cresata.
    ''' </summary>
    Public Enum MorphologyEnum
        Cresata
        Pforte
        Pleggero
        Pianura
    End Enum
    Public Morphology As MorphologyEnum
    Public Landslide As Boolean
    ''' <summary>
    ''' Four strings that start empty and are written at tags 56 to 59.
    ''' </summary>
    Public DestinetionCode0 As String = ""
    Public Destinetion0 As String = ""
    Public DestinetionCodeNew As String = ""
    Public DestinetionNew As String = ""
    ''' <summary>
    ''' The CustomizeTab flags are declared among the block 0 fields but are saved with block 1 tags
    ''' 123 to 130, after Note.
    ''' </summary>
    Public CustomizeTab1 As Boolean
    Public CustomizeTab2 As Boolean
    Public CustomizeTab12 As Boolean
    Public CustomizeTab18 As Boolean
    Public CustomizeTab19 As Boolean
    Public CustomizeTab22 As Boolean
    Public CustomizeTab23 As Boolean
    Public CustomizeTab26_28 As Boolean
    ''' <summary>
    ''' These eight Booleans and OtherTypeName use tags 60 to 68 in block 0, even though they are
    ''' declared after the CustomizeTab flags that are saved in block 1.
    ''' </summary>
    Public OverElevation As Boolean
    Public Expansion As Boolean
    Public DestinationChange As Boolean
    Public StructutralChange1 As Boolean
    Public StructutralChange2 As Boolean
    Public SeismicImprovement As Boolean
    Public OnlyRepair As Boolean
    Public OtherType As Boolean
    Public OtherTypeName As String = ""
    ''' <summary>
    ''' EventCode1 to EventCode3 have no initializer and start as Nothing, unlike OtherTypeName just
    ''' above.
    ''' </summary>
    Public EventCode1 As String
    Public EventCode2 As String
    Public EventCode3 As String
    ''' <summary>
    ''' These fields are declared As String with numeric initializers, so they start as the text "1"
    ''' and, for the years, "1900". They are saved and loaded as strings, with no check that they
    ''' hold numbers. Code that needs numbers must convert them itself.
    ''' </summary>
    Public Date1Day As String = 1
    Public Date2Day As String = 1
    Public Date3Day As String = 1
    Public Date1Month As String = 1
    Public Date2Month As String = 1
    Public Date3Month As String = 1
    Public Date1Year As String = 1900
    Public Date2Year As String = 1900
    Public Date3Year As String = 1900
    ''' <summary>
    ''' InterventType1 to InterventType3 are strings at tags 81 to 83 and start as Nothing.
    ''' </summary>
    Public InterventType1 As String
    Public InterventType2 As String
    Public InterventType3 As String
    ''' <summary>
    ''' Perimeter, LandslideR4 and AlluvionR4 are Booleans at tags 84 to 86.
    ''' </summary>
    Public Perimeter As Boolean
    Public LandslideR4 As Boolean
    Public AlluvionR4 As Boolean
    ''' <summary>
    ''' Stored as 0 to 6, with Altro at 6. OrganizationSystemCA starts at Telai2D, and OtherSystemCA
    ''' is a separate string.
    ''' </summary>
    Public Enum OrganizationSystemCAEnum
        Telai2D
        Telai1D
        Pareti2D
        Pareti1D
        Telaio_Pareti
        Nucleo
        Altro
    End Enum
    Public OrganizationSystemCA As OrganizationSystemCAEnum
    Public OtherSystemCA As String
    ''' <summary>
    ''' Also stored as 0 to 6 with Altro at 6, but the members differ from the CA enum. The same
    ''' stored number therefore means a different member in the two fields, for example 1 is Telai1D
    ''' there and ControventiConc here.
    ''' </summary>
    Public Enum OrganizationSystemSteelEnum
        Telai
        ControventiConc
        ControventiEcc
        Mensola
        Telaio_Controventato
        Tensostruttura
        Altro
    End Enum
    Public OrganizationSystemSteel As OrganizationSystemSteelEnum
    Public OtherSystemSteel As String

    ''' <summary>
    ''' These instances are created with the sheet and never replaced. inSerialize loads data into
    ''' them, and Serialize always writes all twelve, including ones that were never filled in.
    ''' </summary>
    Public MasonryPietrame As New BaseTypologyMaterial
    Public MasonrySbozzati As New BaseTypologyMaterial
    Public MasonrySpacco As New BaseTypologyMaterial
    Public MasonryTenera As New BaseTypologyMaterial
    Public MasonrySquadrati As New BaseTypologyMaterial
    Public MasonryPieni As New BaseTypologyMaterial
    Public MasonrySemipieni As New BaseTypologyMaterial
    Public MasonryForati As New BaseTypologyMaterial
    Public MasonryForatiSecco As New BaseTypologyMaterial
    Public MasonryCalcestruzzo As New BaseTypologyMaterial
    Public MasonryCalcestruzzoSemipieni As New BaseTypologyMaterial
    Public MasonryOther As New BaseTypologyMaterial

    ''' <summary>
    ''' Tags 103 to 108 hold these six Booleans. The reader sets each one on its own, so more than
    ''' one of them can be True after a load.
    ''' </summary>
    Public VaultNoChain As Boolean
    Public VaultWithChain As Boolean
    Public FlexDiaphram As Boolean
    Public SemirigidDiaphram As Boolean
    Public RigidDiaphram As Boolean
    Public OtherDiaphram As Boolean
    ''' <summary>
    ''' OtherDiaphramName starts as Nothing and is written at tag 109.
    ''' </summary>
    Public OtherDiaphramName As String
    ''' <summary>
    ''' Six members saved as 0 to 5, with Altro at 5. Roof starts at SpingentePesante, and OtherRoof
    ''' is its own string at tag 111.
    ''' </summary>
    Public Enum RoofEnum
        SpingentePesante
        NonSpingentePesante
        SpingenteLeggera
        NonSpingenteLeggera
        Piana
        Altro
    End Enum
    Public Roof As RoofEnum
    Public OtherRoof As String
    ''' <summary>
    ''' Six Booleans at tags 112 to 117, plus OtherPartitionName at 118.
    ''' </summary>
    Public IrregularPlanPartition As Boolean
    Public IrregularVerticalPartition As Boolean
    Public PartialVerticalPartition As Boolean
    Public FragileCollapse As Boolean
    Public Pilotis As Boolean
    Public OtherPartition As Boolean
    Public OtherPartitionName As String
    ''' <summary>
    ''' PlinthBlock to StepsFoundation are six Booleans at tags 119 to 124.
    ''' </summary>
    Public PlinthBlock As Boolean
    Public ConnectedPlinth As Boolean
    Public ReversedBeam As Boolean
    Public Plate As Boolean
    Public DeepFoundation As Boolean
    Public StepsFoundation As Boolean
    ''' <summary>
    ''' Saved by member number, so VR_75 is 0 and VR_100 is 1 in the file, not 75 or 100.
    ''' </summary>
    Public Enum PeriodEnum
        VR_75
        VR_100
        VR_150
        VR_200
    End Enum
    ''' <summary>
    ''' Period starts at VR_75, member 0.
    ''' </summary>
    Public Period As PeriodEnum
    ''' <summary>
    ''' Same as the masonry objects: the four limit states are always written, and loading fills
    ''' these same instances.
    ''' </summary>
    Public SLO As New SeismicSheetLimitState
    Public SLD As New SeismicSheetLimitState
    Public SLV As New SeismicSheetLimitState
    Public SLC As New SeismicSheetLimitState
    ''' <summary>
    ''' Eleven Booleans at tags 131 to 141, followed by the string OtherTestName at 142.
    ''' </summary>
    Public GeologicalMaps As Boolean
    Public ExistingTest As Boolean
    Public InSituTest As Boolean
    Public GeognostingTest As Boolean
    Public SPT_CPT As Boolean
    Public DownOrCross_Hole As Boolean
    Public SurfaceSeismicTest As Boolean
    Public GranulometricTest As Boolean
    Public TriaxialTest As Boolean
    Public ShearTest As Boolean
    Public OtherTest As Boolean
    Public OtherTestName As String
    ''' <summary>
    ''' Cavity and SeveralSoil are Booleans at tags 143 and 144.
    ''' </summary>
    Public Cavity As Boolean
    Public SeveralSoil As Boolean
    Public Vs30 As Single
    Public Nspt As Integer
    Public qc As Single
    Public Cu As Single
    ''' <summary>
    ''' Liquefaction is a Boolean at 149, and Zw and Zg are Singles at 150 and 151.
    ''' </summary>
    Public Liquefaction As Boolean
    Public Zw As Single
    Public Zg As Single
    Public LargeSoil As Boolean
    Public FineSandDepth As Single
    Public MediumSandDepth As Single
    Public LargeSandDepth As Single
    ''' <summary>
    ''' Sciolte is 0, Medie 1 and Dense 2. FineSandDensity, MediumSandDensity and LargeSandDensity
    ''' all use this enum, so a change to its members alters how all three load from existing files.
    ''' </summary>
    Public Enum SandDensityEnum
        Sciolte
        Medie
        Dense
    End Enum
    Public FineSandDensity As SandDensityEnum
    Public MediumSandDensity As SandDensityEnum
    Public LargeSandDensity As SandDensityEnum
    ''' <summary>
    ''' SoilCategory is a string, St a Single and RSL a Boolean, at tags 159 to 161.
    ''' </summary>
    Public SoilCategory As String
    Public St As Single
    Public RSL As Boolean
    ''' <summary>
    ''' Tags 162 to 171 hold these Booleans and Singles, and each is read with GetBoolean or
    ''' GetSingle to match its type.
    ''' </summary>
    Public CompactSymmetricplan As Boolean
    Public SideRectRatio As Single
    Public ProjectionsPercent As Single
    Public RigidFloors As Boolean
    Public HeigthElementPercent As Single
    Public ChangeInKandM As Single
    Public MaxReductioninSection_P1 As Single
    Public MaxReductioninSection_PT As Single
    Public NoStructuralElement As Boolean
    Public BuildingIsRegular As Boolean
    ''' <summary>
    ''' ConfidenceFactor_PCM is a Boolean and ConfidenceFactor_Value a Single. Each is written at
    ''' its own tag, whatever the other holds.
    ''' </summary>
    Public ConfidenceFactor_PCM As Boolean
    Public ConfidenceFactor_Value As Single
    ''' <summary>
    ''' Stored as LC1 = 0, LC2 = 1, LC3 = 2. Adding a member anywhere but the end shifts the later
    ''' ones.
    ''' </summary>
    Public Enum LCEnum
        LC1
        LC2
        LC3
    End Enum
    ''' <summary>
    ''' LC starts at LC1.
    ''' </summary>
    Public LC As LCEnum
    Public OriginalProject As Boolean
    ''' <summary>
    ''' Five members stored as 0 to 4. StructuralDetails starts at ProgettoSimulato.
    ''' </summary>
    Public Enum StructuralDetailsEnum
        ProgettoSimulato
        LimitateVerifiche
        EsteseVerifiche
        DisegniCompleti
        EsaustiveVerifiche
    End Enum
    Public StructuralDetails As StructuralDetailsEnum
    ''' <summary>
    ''' Five members stored as 0 to 4. MaterialProperty starts at LimitateProve.
    ''' </summary>
    Public Enum MaterialPropertyEnum
        LimitateProve
        CertificatiOriginali
        EsteseProve
        CertificatiOriginaliEProve
        EsaustiveProve
    End Enum
    Public MaterialProperty As MaterialPropertyEnum
    ''' <summary>
    ''' Five Singles at tags 178 to 182 and a string at 183.
    ''' </summary>
    Public BeamSurvey As Single
    Public ColumnSurvey As Single
    Public WallSurvey As Single
    Public NodeSurvey As Single
    Public OtherElementSurvey As Single
    Public OtherElementSurveyName As String
    ''' <summary>
    ''' Ten Integers at tags 184 to 193, then the string at 194.
    ''' </summary>
    Public BeamTestCls As Integer
    Public BeamTestSteel As Integer
    Public ColumnTestCls As Integer
    Public ColumnTestSteel As Integer
    Public WallTestCls As Integer
    Public WallTestSteel As Integer
    Public NodeTestCls As Integer
    Public NodeTestSteel As Integer
    Public OtherElementTestCls As Integer
    Public OtherElementTestSteel As Integer
    Public OtherElementTestName As String
    ''' <summary>
    ''' Three strings at tags 195 to 197 that start as Nothing.
    ''' </summary>
    Public NonDestruciveTestA As String
    Public NonDestruciveTestB As String
    Public NonDestruciveTestC As String
    ''' <summary>
    ''' Four Singles at tags 198 to 201 and the name string at 202.
    ''' </summary>
    Public BeamLinkSurvey As Single
    Public ColumnLinkSurvey As Single
    Public NodeLinkSurvey As Single
    Public OtherElementLinkSurvey As Single
    Public OtherElementLinkSurveyName As String
    ''' <summary>
    ''' Eight Integers at tags 203 to 210 and the name string at 211.
    ''' </summary>
    Public BeamMaterialTestSteel As Integer
    Public BeamMaterialTestPin As Integer
    Public ColumnMaterialTestSteel As Integer
    Public ColumnMaterialTestPin As Integer
    Public NodeMaterialTestSteel As Integer
    Public NodeMaterialTestPin As Integer
    Public OtherElementMaterialTestSteel As Integer
    Public OtherElementMaterialTestPin As Integer
    Public OtherElementMaterialTestName As String
    ''' <summary>
    ''' Ten Booleans at tags 212 to 221.
    ''' </summary>
    Public MasonryOriginalProject As Boolean
    Public MasonryStructuralSurvey As Boolean
    Public MasonryCrackSurvey As Boolean
    Public ExtensiveTest As Boolean
    Public GoodVerticalLink As Boolean
    Public GoodFloorWallLink As Boolean
    Public FloorBeam As Boolean
    Public Lintel As Boolean
    Public ThrustDeleted As Boolean
    Public VulnerabilityElement As Boolean
    ''' <summary>
    ''' Stored as 0 to 2, in declaration order.
    ''' </summary>
    Public Enum MasonryTestEnum
        Limitate
        Estese
        Esaustive
    End Enum
    ''' <summary>
    ''' MasonryTest starts at Limitate.
    ''' </summary>
    Public MasonryTest As MasonryTestEnum
    ''' <summary>
    ''' SimpleBuilding is a Boolean at 223 and OtherMaterialName a string at 224. They are the last
    ''' entries before the material Singles.
    ''' </summary>
    Public SimpleBuilding As Boolean
    Public OtherMaterialName As String
    ''' <summary>
    ''' The material Singles follow the tag groups: five _fc, eight _ft, five _tr and eight _E
    ''' fields. The reader takes every one of them with GetSingle.
    ''' </summary>
    Public ClsFoundation_fc As Single
    Public ClsBeam_fc As Single
    Public Masonry1_fc As Single
    Public Masonry2_fc As Single
    Public OtherMaterial_fc As Single
    Public ClsFoundation_ft As Single
    Public ClsBeam_ft As Single
    Public SteelBars_ft As Single
    Public SteelSection_ft As Single
    Public SteelPin_ft As Single
    Public Masonry1_ft As Single
    Public Masonry2_ft As Single
    Public OtherMaterial_ft As Single
    Public ClsFoundation_tr As Single
    Public ClsBeam_tr As Single
    Public Masonry1_tr As Single
    Public Masonry2_tr As Single
    Public OtherMaterial_tr As Single
    Public ClsFoundation_E As Single
    Public ClsBeam_E As Single
    Public SteelBars_E As Single
    Public SteelSection_E As Single
    Public SteelPin_E As Single
    Public Masonry1_E As Single
    Public Masonry2_E As Single
    Public OtherMaterial_E As Single

    ''' <summary>
    ''' Every _G field, together with OtherMaterial_E, is saved in block 1. Their _E siblings up to
    ''' Masonry2_E are in block 0.
    ''' </summary>
    Public ClsFoundation_G As Single
    Public ClsBeam_G As Single
    Public SteelBars_G As Single
    Public SteelSection_G As Single
    Public SteelPin_G As Single
    Public Masonry1_G As Single
    Public Masonry2_G As Single
    Public OtherMaterial_G As Single
    ''' <summary>
    ''' Saved by number in block 1, from StaticaLineare = 0 to DinamicaNonLineare = 3.
    ''' </summary>
    Public Enum AnalysisEnum
        StaticaLineare
        DinamicaModale
        StaticaNonLineare
        DinamicaNonLineare
    End Enum
    ''' <summary>
    ''' AnalysisMethod starts at StaticaLineare, and q and Model2D start at 0 and False.
    ''' </summary>
    Public AnalysisMethod As AnalysisEnum
    Public q As Single
    Public Model2D As Boolean
    ''' <summary>
    ''' Four Singles at block 1 tags 13 to 16.
    ''' </summary>
    Public MainPeriodX As Single
    Public MainPeriodY As Single
    Public MassPercentX As Single
    Public MassPercentY As Single
    ''' <summary>
    ''' Shared by five fields (beam, column, masonry and two "other" stiffnesses). One change to its
    ''' members changes how all five load from existing files.
    ''' </summary>
    Public Enum StiffnessEnum
        NonFessurata
        Fessurata
        LegameCostitutivo
    End Enum
    ''' <summary>
    ''' Each stiffness enum is paired with a Single reduction at the next tag. Every enum starts at
    ''' NonFessurata, member 0, and every reduction starts at 0.
    ''' </summary>
    Public BeamStiffness As StiffnessEnum
    Public BeamStiffnessReduction As Single
    Public ColumnStiffness As StiffnessEnum
    Public ColumnStiffnessReduction As Single
    Public MasonryStiffness As StiffnessEnum
    Public MasonryStiffnessReduction As Single
    Public Other1Stiffness As StiffnessEnum
    Public Other1StiffnessReduction As Single
    Public Other2Stiffness As StiffnessEnum
    Public Other2StiffnessReduction As Single
    ''' <summary>
    ''' Other1Name and Other2Name are strings at block 1 tags 27 and 28 and start as Nothing.
    ''' </summary>
    Public Other1Name As String
    Public Other2Name As String
    ''' <summary>
    ''' Singles at block 1 tags 29 to 46, all starting at 0.
    ''' </summary>
    Public PGAclc_ShearCollapse As Single
    Public PGAclc_NodeCollapse As Single
    Public PGAclc_TotalRotation As Single
    Public PGAclc_SoilLimit As Single
    Public PGAclc_FoundationLimit As Single
    Public PGAclc_LastDeformation As Single
    Public PGAclc_OutOfPlanResistence As Single
    Public PGAclc_PlanResistence As Single
    Public PGAclv_ShearCollapse As Single
    Public PGAclv_NodeCollapse As Single
    Public PGAclv_TotalRotation As Single
    Public PGAclv_SoilLimit As Single
    Public PGAclv_FoundationLimit As Single
    Public PGAclv_LastDeformation As Single
    Public PGAclv_OutOfPlanResistence As Single
    Public PGAclv_PlanResistence As Single
    Public PGAcld_DamageDeformation As Single
    Public PGAclo_DamageDeformation As Single
    ''' <summary>
    ''' Singles at block 1 tags 47 to 64, in the same order as the PGA values.
    ''' </summary>
    Public Trclc_ShearCollapse As Single
    Public Trclc_NodeCollapse As Single
    Public Trclc_TotalRotation As Single
    Public Trclc_SoilLimit As Single
    Public Trclc_FoundationLimit As Single
    Public Trclc_LastDeformation As Single
    Public Trclc_OutOfPlanResistence As Single
    Public Trclc_PlanResistence As Single
    Public Trclv_ShearCollapse As Single
    Public Trclv_NodeCollapse As Single
    Public Trclv_TotalRotation As Single
    Public Trclv_SoilLimit As Single
    Public Trclv_FoundationLimit As Single
    Public Trclv_LastDeformation As Single
    Public Trclv_OutOfPlanResistence As Single
    Public Trclv_PlanResistence As Single
    Public Trcld_DamageDeformation As Single
    Public Trclo_DamageDeformation As Single
    ''' <summary>
    ''' Eight Singles at block 1 tags 65 to 72.
    ''' </summary>
    Public Alpha_uc_PGA As Single
    Public Alpha_uc_Tr As Single
    Public Alpha_uv_PGA As Single
    Public Alpha_uv_Tr As Single
    Public Alpha_ed_PGA As Single
    Public Alpha_ed_Tr As Single
    Public Alpha_eo_PGA As Single
    Public Alpha_eo_Tr As Single
    ''' <summary>
    ''' Nine Booleans at block 1 tags 73 to 81, then the string at 82.
    ''' </summary>
    Public CriticalFoundation As Boolean
    Public CriticalBeam As Boolean
    Public CriticalColumn As Boolean
    Public CriticalRCWall As Boolean
    Public CriticalMasonry As Boolean
    Public CriticalFloorSlab As Boolean
    Public CriticalRoof As Boolean
    Public CriticalStaircase As Boolean
    Public CriticalOtherElement As Boolean
    Public CriticalOtherElementName As String
    ''' <summary>
    ''' Booleans and two name strings at block 1 tags 83 to 93.
    ''' </summary>
    Public ImprovingFoundation As Boolean
    Public ImprovingDuctility As Boolean
    Public ImprovingNode As Boolean
    Public ImprovingWall As Boolean
    Public ImprovingChain As Boolean
    Public ImprovingSlapOrRoof As Boolean
    Public ImprovingThrustDeleted As Boolean
    Public ImprovingOther1 As Boolean
    Public ImprovingOther1Name As String
    Public ImprovingOther2 As Boolean
    Public ImprovingOther2Name As String
    ''' <summary>
    ''' Three Integers at tags 94 to 96 and three Single percentages at 97 to 99.
    ''' </summary>
    Public ImprovingCode1 As Integer
    Public ImprovingCode2 As Integer
    Public ImprovingCode3 As Integer
    Public ImprovingCode1_Percent As Single
    Public ImprovingCode2_Percent As Single
    Public ImprovingCode3_Percent As Single
    ''' <summary>
    ''' Three Booleans at block 1 tags 100 to 102.
    ''' </summary>
    Public Capacity_SLC As Boolean
    Public Capacity_SLV As Boolean
    Public Capacity_SLD As Boolean
    ''' <summary>
    ''' Six Singles at block 1 tags 103 to 108.
    ''' </summary>
    Public ImprovingPGA1 As Single
    Public ImprovingPGA2 As Single
    Public ImprovingPGA3 As Single
    Public ImprovingApproximation1 As Single
    Public ImprovingApproximation2 As Single
    Public ImprovingApproximation3 As Single
    ''' <summary>
    ''' Note is a string at block 1 tag 109 and starts as Nothing.
    ''' </summary>
    Public Note As String

    ''' <summary>
    ''' Writes the whole sheet to nfile at its current position as tag/value pairs. Fields whose
    ''' tags come from the first constant group go before the CByte(1) block switch, and fields from
    ''' the second group go after it. Within a block the reader does not depend on the order of
    ''' tags, only on every tag having a Case in the right block of inSerialize. nfile is neither
    ''' closed nor flushed here; the caller keeps it.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As FileStream)


        ' The opening bracket goes first, before any tag. inSerialize calls
        ' FileUtilities.BFileCheckAdd at the same point in the stream, so anything written ahead
        ' of this call would sit where the reader expects the bracket.
        FileUtilities.BDataFileBracketAdd(nfile)

        ' No block switch is written before these fields. The reader starts with ver = 0, so every
        ' tag up to the CByte(1) marker is decoded with the first constant group. The type of the
        ' value passed to BinaryWrite picks the overload and so the encoding. Changing a field's
        ' type therefore changes the file and needs the matching Get call changed in inSerialize.
        FileUtilities.BinaryWrite(nfile, BFILE_SHEETNUM, SheetNum)
        ' day, month and year are passed as Integers, and the reader takes each back with
        ' GetInteger. Their order here has no effect on reading.
        FileUtilities.BinaryWrite(nfile, BFILE_DAY, day)
        FileUtilities.BinaryWrite(nfile, BFILE_MONTH, month)
        FileUtilities.BinaryWrite(nfile, BFILE_YEAR, year)
        FileUtilities.BinaryWrite(nfile, BFILE_BUILDINGSCOUNT, BuildingsCount)
        FileUtilities.BinaryWrite(nfile, BFILE_BUILDINGNUM, BuildingNum)
        ' Strings are passed as they are, including fields that are still Nothing. Whatever
        ' BinaryWrite writes for a string must be what GetString(nfile, False) reads back.
        FileUtilities.BinaryWrite(nfile, BFILE_REGIONE, Regione)
        FileUtilities.BinaryWrite(nfile, BFILE_PROVINCIA, Provincia)
        FileUtilities.BinaryWrite(nfile, BFILE_COMUNE, Comune)
        FileUtilities.BinaryWrite(nfile, BFILE_FRAZLOC, Fraz_Loc)
        FileUtilities.BinaryWrite(nfile, BFILE_ADDRESS, Address)
        ' Civico and CAP go out as Integers and InsideCenter as a Boolean. The type of each
        ' argument picks the encoding that the reader's Case for that tag expects.
        FileUtilities.BinaryWrite(nfile, BFILE_CIVICO, Civico)
        FileUtilities.BinaryWrite(nfile, BFILE_CAP, CAP)
        FileUtilities.BinaryWrite(nfile, BFILE_INSIDECENTER, InsideCenter)
        ' The six strings from Foglio to par4 go out at tags 17 to 22.
        FileUtilities.BinaryWrite(nfile, BFILE_FOGLIO, Foglio)
        FileUtilities.BinaryWrite(nfile, BFILE_ALL, All)
        FileUtilities.BinaryWrite(nfile, BFILE_PAR1, par1)
        FileUtilities.BinaryWrite(nfile, BFILE_PAR2, par2)
        FileUtilities.BinaryWrite(nfile, BFILE_PAR3, par3)
        FileUtilities.BinaryWrite(nfile, BFILE_PAR4, par4)
        ' Position is passed as an enum. inSerialize reads it with GetInteger, so the encoding
        ' BinaryWrite picks for this argument must be the one GetInteger reads.
        FileUtilities.BinaryWrite(nfile, BFILE_POSITION, Position)
        ' East, North and slm are passed as Singles, so any precision a caller's value lost on
        ' assignment is already gone when it is written.
        FileUtilities.BinaryWrite(nfile, BFILE_EAST, East)
        FileUtilities.BinaryWrite(nfile, BFILE_NORTH, North)
        FileUtilities.BinaryWrite(nfile, BFILE_SLM, slm)
        FileUtilities.BinaryWrite(nfile, BFILE_FUSONUM, FusoNum)
        FileUtilities.BinaryWrite(nfile, BFILE_FUSOEW, FusoEW)
        ' SystemRef is an enum and is written the same way as Position.
        FileUtilities.BinaryWrite(nfile, BFILE_SYSTEMREF, SystemRef)
        FileUtilities.BinaryWrite(nfile, BFILE_USECODE, UseCode)
        FileUtilities.BinaryWrite(nfile, BFILE_CURRENTDESTINATION, CurrentDestination)
        FileUtilities.BinaryWrite(nfile, BFILE_BUILDINGNAME, BuildingName)
        FileUtilities.BinaryWrite(nfile, BFILE_OWNER, Owner)
        FileUtilities.BinaryWrite(nfile, BFILE_OWNERISPUBLIC, OwnerIsPublic)
        FileUtilities.BinaryWrite(nfile, BFILE_USER, User)
        FileUtilities.BinaryWrite(nfile, BFILE_ISBCA, IsBCA)
        FileUtilities.BinaryWrite(nfile, BFILE_OBJECTTYPE, ObjectType)
        ' Hierarchy is another enum. It is followed by FloorsCount as an Integer and two Singles.
        FileUtilities.BinaryWrite(nfile, BFILE_HIERARCHY, Hierarchy)
        FileUtilities.BinaryWrite(nfile, BFILE_FLOORSCOUNT, FloorsCount)
        FileUtilities.BinaryWrite(nfile, BFILE_FLOORHEIGTH, FloorHeigth)
        FileUtilities.BinaryWrite(nfile, BFILE_FLOORAREA, FloorArea)
        FileUtilities.BinaryWrite(nfile, BFILE_PROJECTYEAR, ProjectYear)
        FileUtilities.BinaryWrite(nfile, BFILE_BUILDINGENDYEAR, BuildingEndYear)
        ' NoIntervention is written like any other Boolean. Because it is always written, a round
        ' trip keeps a False value instead of falling back to its True default.
        FileUtilities.BinaryWrite(nfile, BFILE_NOINTERVENTION, NoIntervention)
        FileUtilities.BinaryWrite(nfile, BFILE_BEFORESEISMICCLASS, BeforeSeismicClass)
        FileUtilities.BinaryWrite(nfile, BFILE_LASTINTERVYEAR, LastIntervYear)
        ' Intervention and MainMaterial are enums. OtherMainMaterial is written next as a string,
        ' whether or not MainMaterial is Altro.
        FileUtilities.BinaryWrite(nfile, BFILE_INTERVENTION, Intervention)
        FileUtilities.BinaryWrite(nfile, BFILE_MAINMATERIAL, MainMaterial)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERMAINMATERIAL, OtherMainMaterial)
        FileUtilities.BinaryWrite(nfile, BFILE_BUILDINGUSED, BuildingUsed)
        FileUtilities.BinaryWrite(nfile, BFILE_PEOPLEINBUILDING, PeopleInBuilding)
        FileUtilities.BinaryWrite(nfile, BFILE_OPENFOR, OpenFor)
        FileUtilities.BinaryWrite(nfile, BFILE_WEAKPEOPLE, WeakPeople)
        ' Morphology is an enum written between Booleans, so its tag is the only thing that tells
        ' the reader to use GetInteger here.
        FileUtilities.BinaryWrite(nfile, BFILE_MORPHOLOGY, Morphology)
        FileUtilities.BinaryWrite(nfile, BFILE_LANDSLIDE, Landslide)
        ' The four Destinetion strings go out at tags 56 to 59.
        FileUtilities.BinaryWrite(nfile, BFILE_DESTINETIONCODE0, DestinetionCode0)
        FileUtilities.BinaryWrite(nfile, BFILE_DESTINETION0, Destinetion0)
        FileUtilities.BinaryWrite(nfile, BFILE_DESTINETIONCODENEW, DestinetionCodeNew)
        FileUtilities.BinaryWrite(nfile, BFILE_DESTINETIONNEW, DestinetionNew)
        ' These eight Booleans and the OtherTypeName string are written unconditionally, so a
        ' False flag is stored just as a True one is.
        FileUtilities.BinaryWrite(nfile, BFILE_OVERELEVATION, OverElevation)
        FileUtilities.BinaryWrite(nfile, BFILE_EXPANSION, Expansion)
        FileUtilities.BinaryWrite(nfile, BFILE_DESTINATIONCHANGE, DestinationChange)
        FileUtilities.BinaryWrite(nfile, BFILE_STRUCTUTRALCHANGE1, StructutralChange1)
        FileUtilities.BinaryWrite(nfile, BFILE_STRUCTUTRALCHANGE2, StructutralChange2)
        FileUtilities.BinaryWrite(nfile, BFILE_SEISMICIMPROVEMENT, SeismicImprovement)
        FileUtilities.BinaryWrite(nfile, BFILE_ONLYREPAIR, OnlyRepair)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERTYPE, OtherType)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERTYPENAME, OtherTypeName)
        ' EventCode1 to EventCode3 are passed even when they are still Nothing.
        FileUtilities.BinaryWrite(nfile, BFILE_EVENTCODE1, EventCode1)
        FileUtilities.BinaryWrite(nfile, BFILE_EVENTCODE2, EventCode2)
        FileUtilities.BinaryWrite(nfile, BFILE_EVENTCODE3, EventCode3)
        ' The date parts go out as strings: days first, then months, then years, matching the tag
        ' groups.
        FileUtilities.BinaryWrite(nfile, BFILE_DATE1DAY, Date1Day)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE2DAY, Date2Day)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE3DAY, Date3Day)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE1MONTH, Date1Month)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE2MONTH, Date2Month)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE3MONTH, Date3Month)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE1YEAR, Date1Year)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE2YEAR, Date2Year)
        FileUtilities.BinaryWrite(nfile, BFILE_DATE3YEAR, Date3Year)
        FileUtilities.BinaryWrite(nfile, BFILE_INTERVENTTYPE1, InterventType1)
        FileUtilities.BinaryWrite(nfile, BFILE_INTERVENTTYPE2, InterventType2)
        FileUtilities.BinaryWrite(nfile, BFILE_INTERVENTTYPE3, InterventType3)
        FileUtilities.BinaryWrite(nfile, BFILE_PERIMETER, Perimeter)
        FileUtilities.BinaryWrite(nfile, BFILE_LANDSLIDER4, LandslideR4)
        FileUtilities.BinaryWrite(nfile, BFILE_ALLUVIONR4, AlluvionR4)
        ' Each organization enum is followed by its string, and both are written whichever member
        ' is chosen.
        FileUtilities.BinaryWrite(nfile, BFILE_ORGANIZATIONSYSTEMCA, OrganizationSystemCA)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERSYSTEMCA, OtherSystemCA)
        FileUtilities.BinaryWrite(nfile, BFILE_ORGANIZATIONSYSTEMSTEEL, OrganizationSystemSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERSYSTEMSTEEL, OtherSystemSteel)

        ' The 0 written after the tag is only a spacer. inSerialize reads it with GetInteger and
        ' drops it, then hands the stream to the nested object. Writer and reader must keep it the
        ' same width. The nested Serialize shares nfile, and its data has to end where the next
        ' tag of this sheet begins.
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYPIETRAME, 0)
        ' MasonryPietrame writes its own data into nfile right after the spacer. Nothing else may
        ' go between the spacer and this call, or the reader's nested inSerialize would start on
        ' the wrong byte.
        MasonryPietrame.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYSBOZZATI, 0)
        MasonrySbozzati.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYSPACCO, 0)
        MasonrySpacco.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYTENERA, 0)
        MasonryTenera.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYSQUADRATI, 0)
        MasonrySquadrati.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYPIENI, 0)
        MasonryPieni.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYSEMIPIENI, 0)
        MasonrySemipieni.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYFORATI, 0)
        MasonryForati.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYFORATISECCO, 0)
        MasonryForatiSecco.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYCALCESTRUZZO, 0)
        MasonryCalcestruzzo.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYCALCESTRUZZOSEMIPIENI, 0)
        MasonryCalcestruzzoSemipieni.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYOTHER, 0)
        MasonryOther.Serialize(nfile)

        ' Six Booleans and then OtherDiaphramName go out at tags 103 to 109.
        FileUtilities.BinaryWrite(nfile, BFILE_VAULTNOCHAIN, VaultNoChain)
        FileUtilities.BinaryWrite(nfile, BFILE_VAULTWITHCHAIN, VaultWithChain)
        FileUtilities.BinaryWrite(nfile, BFILE_FLEXDIAPHRAM, FlexDiaphram)
        FileUtilities.BinaryWrite(nfile, BFILE_SEMIRIGIDDIAPHRAM, SemirigidDiaphram)
        FileUtilities.BinaryWrite(nfile, BFILE_RIGIDDIAPHRAM, RigidDiaphram)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERDIAPHRAM, OtherDiaphram)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERDIAPHRAMNAME, OtherDiaphramName)
        ' Roof is an enum, followed by its OtherRoof string.
        FileUtilities.BinaryWrite(nfile, BFILE_ROOF, Roof)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERROOF, OtherRoof)
        FileUtilities.BinaryWrite(nfile, BFILE_IRREGULARPLANPARTITION, IrregularPlanPartition)
        FileUtilities.BinaryWrite(nfile, BFILE_IRREGULARVERTICALPARTITION, IrregularVerticalPartition)
        FileUtilities.BinaryWrite(nfile, BFILE_PARTIALVERTICALPARTITION, PartialVerticalPartition)
        FileUtilities.BinaryWrite(nfile, BFILE_FRAGILECOLLAPSE, FragileCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_PILOTIS, Pilotis)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERPARTITION, OtherPartition)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERPARTITIONNAME, OtherPartitionName)
        FileUtilities.BinaryWrite(nfile, BFILE_PLINTHBLOCK, PlinthBlock)
        FileUtilities.BinaryWrite(nfile, BFILE_CONNECTEDPLINTH, ConnectedPlinth)
        FileUtilities.BinaryWrite(nfile, BFILE_REVERSEDBEAM, ReversedBeam)
        FileUtilities.BinaryWrite(nfile, BFILE_PLATE, Plate)
        FileUtilities.BinaryWrite(nfile, BFILE_DEEPFOUNDATION, DeepFoundation)
        FileUtilities.BinaryWrite(nfile, BFILE_STEPSFOUNDATION, StepsFoundation)
        ' Period is the last plain value before the four limit-state objects.
        FileUtilities.BinaryWrite(nfile, BFILE_PERIOD, Period)

        ' Same layout as the masonry entries: the tag, a spacer 0, then the limit-state object's
        ' own data in the same stream.
        FileUtilities.BinaryWrite(nfile, BFILE_SLO, 0)
        ' Each limit state writes itself after its spacer, in the order SLO, SLD, SLV, SLC. The
        ' reader does not depend on this order, only on each tag being followed by that object's
        ' data.
        SLO.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_SLD, 0)
        SLD.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_SLV, 0)
        SLV.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_SLC, 0)
        SLC.Serialize(nfile)

        ' Eleven Booleans and OtherTestName follow at tags 131 to 142.
        FileUtilities.BinaryWrite(nfile, BFILE_GEOLOGICALMAPS, GeologicalMaps)
        FileUtilities.BinaryWrite(nfile, BFILE_EXISTINGTEST, ExistingTest)
        FileUtilities.BinaryWrite(nfile, BFILE_INSITUTEST, InSituTest)
        FileUtilities.BinaryWrite(nfile, BFILE_GEOGNOSTINGTEST, GeognostingTest)
        FileUtilities.BinaryWrite(nfile, BFILE_SPT_CPT, SPT_CPT)
        FileUtilities.BinaryWrite(nfile, BFILE_DOWNORCROSS_HOLE, DownOrCross_Hole)
        FileUtilities.BinaryWrite(nfile, BFILE_SURFACESEISMICTEST, SurfaceSeismicTest)
        FileUtilities.BinaryWrite(nfile, BFILE_GRANULOMETRICTEST, GranulometricTest)
        FileUtilities.BinaryWrite(nfile, BFILE_TRIAXIALTEST, TriaxialTest)
        FileUtilities.BinaryWrite(nfile, BFILE_SHEARTEST, ShearTest)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERTEST, OtherTest)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERTESTNAME, OtherTestName)
        FileUtilities.BinaryWrite(nfile, BFILE_CAVITY, Cavity)
        FileUtilities.BinaryWrite(nfile, BFILE_SEVERALSOIL, SeveralSoil)
        ' Vs30, qc and Cu are Singles and Nspt is an Integer. Each Case in the reader must use the
        ' matching Get call, or the bytes after that value are misread.
        FileUtilities.BinaryWrite(nfile, BFILE_VS30, Vs30)
        FileUtilities.BinaryWrite(nfile, BFILE_NSPT, Nspt)
        FileUtilities.BinaryWrite(nfile, BFILE_QC, qc)
        FileUtilities.BinaryWrite(nfile, BFILE_CU, Cu)
        FileUtilities.BinaryWrite(nfile, BFILE_LIQUEFACTION, Liquefaction)
        FileUtilities.BinaryWrite(nfile, BFILE_ZW, Zw)
        FileUtilities.BinaryWrite(nfile, BFILE_ZG, Zg)
        FileUtilities.BinaryWrite(nfile, BFILE_LARGESOIL, LargeSoil)
        FileUtilities.BinaryWrite(nfile, BFILE_FINESANDDEPTH, FineSandDepth)
        FileUtilities.BinaryWrite(nfile, BFILE_MEDIUMSANDDEPTH, MediumSandDepth)
        FileUtilities.BinaryWrite(nfile, BFILE_LARGESANDDEPTH, LargeSandDepth)
        ' The three densities share one member list, and each is written by its member number.
        FileUtilities.BinaryWrite(nfile, BFILE_FINESANDDENSITY, FineSandDensity)
        FileUtilities.BinaryWrite(nfile, BFILE_MEDIUMSANDDENSITY, MediumSandDensity)
        FileUtilities.BinaryWrite(nfile, BFILE_LARGESANDDENSITY, LargeSandDensity)
        FileUtilities.BinaryWrite(nfile, BFILE_SOILCATEGORY, SoilCategory)
        FileUtilities.BinaryWrite(nfile, BFILE_ST, St)
        FileUtilities.BinaryWrite(nfile, BFILE_RSL, RSL)
        FileUtilities.BinaryWrite(nfile, BFILE_COMPACTSYMMETRICPLAN, CompactSymmetricplan)
        FileUtilities.BinaryWrite(nfile, BFILE_SIDERECTRATIO, SideRectRatio)
        FileUtilities.BinaryWrite(nfile, BFILE_PROJECTIONSPERCENT, ProjectionsPercent)
        FileUtilities.BinaryWrite(nfile, BFILE_RIGIDFLOORS, RigidFloors)
        FileUtilities.BinaryWrite(nfile, BFILE_HEIGTHELEMENTPERCENT, HeigthElementPercent)
        FileUtilities.BinaryWrite(nfile, BFILE_CHANGEINKANDM, ChangeInKandM)
        FileUtilities.BinaryWrite(nfile, BFILE_MAXREDUCTIONINSECTION_P1, MaxReductioninSection_P1)
        FileUtilities.BinaryWrite(nfile, BFILE_MAXREDUCTIONINSECTION_PT, MaxReductioninSection_PT)
        FileUtilities.BinaryWrite(nfile, BFILE_NOSTRUCTURALELEMENT, NoStructuralElement)
        FileUtilities.BinaryWrite(nfile, BFILE_BUILDINGISREGULAR, BuildingIsRegular)
        FileUtilities.BinaryWrite(nfile, BFILE_CONFIDENCEFACTOR_PCM, ConfidenceFactor_PCM)
        FileUtilities.BinaryWrite(nfile, BFILE_CONFIDENCEFACTOR_VALUE, ConfidenceFactor_Value)
        ' LC, StructuralDetails and MaterialProperty are enums, and OriginalProject is a Boolean.
        FileUtilities.BinaryWrite(nfile, BFILE_LC, LC)
        FileUtilities.BinaryWrite(nfile, BFILE_ORIGINALPROJECT, OriginalProject)
        FileUtilities.BinaryWrite(nfile, BFILE_STRUCTURALDETAILS, StructuralDetails)
        FileUtilities.BinaryWrite(nfile, BFILE_MATERIALPROPERTY, MaterialProperty)
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMSURVEY, BeamSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNSURVEY, ColumnSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_WALLSURVEY, WallSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_NODESURVEY, NodeSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTSURVEY, OtherElementSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTSURVEYNAME, OtherElementSurveyName)
        ' These ten test fields are Integers, each with its own tag from 184 to 193.
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMTESTCLS, BeamTestCls)
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMTESTSTEEL, BeamTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNTESTCLS, ColumnTestCls)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNTESTSTEEL, ColumnTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_WALLTESTCLS, WallTestCls)
        FileUtilities.BinaryWrite(nfile, BFILE_WALLTESTSTEEL, WallTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_NODETESTCLS, NodeTestCls)
        FileUtilities.BinaryWrite(nfile, BFILE_NODETESTSTEEL, NodeTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTTESTCLS, OtherElementTestCls)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTTESTSTEEL, OtherElementTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTTESTNAME, OtherElementTestName)
        FileUtilities.BinaryWrite(nfile, BFILE_NONDESTRUCIVETESTA, NonDestruciveTestA)
        FileUtilities.BinaryWrite(nfile, BFILE_NONDESTRUCIVETESTB, NonDestruciveTestB)
        FileUtilities.BinaryWrite(nfile, BFILE_NONDESTRUCIVETESTC, NonDestruciveTestC)
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMLINKSURVEY, BeamLinkSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNLINKSURVEY, ColumnLinkSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_NODELINKSURVEY, NodeLinkSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTLINKSURVEY, OtherElementLinkSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTLINKSURVEYNAME, OtherElementLinkSurveyName)
        ' Eight Integer fields in Steel and Pin pairs, then their name string.
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMMATERIALTESTSTEEL, BeamMaterialTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMMATERIALTESTPIN, BeamMaterialTestPin)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNMATERIALTESTSTEEL, ColumnMaterialTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNMATERIALTESTPIN, ColumnMaterialTestPin)
        FileUtilities.BinaryWrite(nfile, BFILE_NODEMATERIALTESTSTEEL, NodeMaterialTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_NODEMATERIALTESTPIN, NodeMaterialTestPin)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTMATERIALTESTSTEEL, OtherElementMaterialTestSteel)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTMATERIALTESTPIN, OtherElementMaterialTestPin)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERELEMENTMATERIALTESTNAME, OtherElementMaterialTestName)
        ' Ten Booleans, then MasonryTest as an enum at tag 222.
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYORIGINALPROJECT, MasonryOriginalProject)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYSTRUCTURALSURVEY, MasonryStructuralSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYCRACKSURVEY, MasonryCrackSurvey)
        FileUtilities.BinaryWrite(nfile, BFILE_EXTENSIVETEST, ExtensiveTest)
        FileUtilities.BinaryWrite(nfile, BFILE_GOODVERTICALLINK, GoodVerticalLink)
        FileUtilities.BinaryWrite(nfile, BFILE_GOODFLOORWALLLINK, GoodFloorWallLink)
        FileUtilities.BinaryWrite(nfile, BFILE_FLOORBEAM, FloorBeam)
        FileUtilities.BinaryWrite(nfile, BFILE_LINTEL, Lintel)
        FileUtilities.BinaryWrite(nfile, BFILE_THRUSTDELETED, ThrustDeleted)
        FileUtilities.BinaryWrite(nfile, BFILE_VULNERABILITYELEMENT, VulnerabilityElement)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYTEST, MasonryTest)
        FileUtilities.BinaryWrite(nfile, BFILE_SIMPLEBUILDING, SimpleBuilding)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERMATERIALNAME, OtherMaterialName)
        ' The material Singles are written group by group, following the tag numbering from 225 to
        ' 249.
        FileUtilities.BinaryWrite(nfile, BFILE_CLSFOUNDATION_FC, ClsFoundation_fc)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSBEAM_FC, ClsBeam_fc)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY1_FC, Masonry1_fc)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY2_FC, Masonry2_fc)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERMATERIAL_FC, OtherMaterial_fc)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSFOUNDATION_FT, ClsFoundation_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSBEAM_FT, ClsBeam_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELBARS_FT, SteelBars_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELSECTION_FT, SteelSection_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELPIN_FT, SteelPin_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY1_FT, Masonry1_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY2_FT, Masonry2_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERMATERIAL_FT, OtherMaterial_ft)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSFOUNDATION_TR, ClsFoundation_tr)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSBEAM_TR, ClsBeam_tr)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY1_TR, Masonry1_tr)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY2_TR, Masonry2_tr)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERMATERIAL_TR, OtherMaterial_tr)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSFOUNDATION_E, ClsFoundation_E)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSBEAM_E, ClsBeam_E)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELBARS_E, SteelBars_E)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELSECTION_E, SteelSection_E)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELPIN_E, SteelPin_E)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY1_E, Masonry1_E)
        ' Masonry2_E at tag 249 is the last field written in block 0. Every write after the block
        ' switch below must use a block 1 tag.
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY2_E, Masonry2_E)

        ' This entry is not a field. Tag 0 (BFILE_BASE) tells inSerialize that the next byte is a
        ' block number, and the 1 written here switches the reader to the second block, where tag
        ' values start again at 1. Every field written below this line must use a tag from the
        ' second constant group, and none of those tags may be written above it. Before this
        ' marker, tag 12 would be read as Fraz_Loc (a string) instead of Model2D (a Boolean), and
        ' every following tag would be read from the wrong place. CByte keeps the value a Byte, so
        ' it pairs with the single GetCode that reads it back into ver.
        FileUtilities.BinaryWrite(nfile, BFILE_BASE, CByte(1))

        ' From here on the reader is in block 1, so tag 1 means OtherMaterial_E, not SheetNum.
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERMATERIAL_E, OtherMaterial_E)
        ' The eight _G Singles take block 1 tags 2 to 9.
        FileUtilities.BinaryWrite(nfile, BFILE_CLSFOUNDATION_G, ClsFoundation_G)
        FileUtilities.BinaryWrite(nfile, BFILE_CLSBEAM_G, ClsBeam_G)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELBARS_G, SteelBars_G)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELSECTION_G, SteelSection_G)
        FileUtilities.BinaryWrite(nfile, BFILE_STEELPIN_G, SteelPin_G)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY1_G, Masonry1_G)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRY2_G, Masonry2_G)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHERMATERIAL_G, OtherMaterial_G)
        ' AnalysisMethod is an enum at block 1 tag 10. Tag 10 has no Case in block 0, so it can
        ' only be decoded after the switch.
        FileUtilities.BinaryWrite(nfile, BFILE_ANALYSISMETHOD, AnalysisMethod)
        FileUtilities.BinaryWrite(nfile, BFILE_Q, q)
        FileUtilities.BinaryWrite(nfile, BFILE_MODEL2D, Model2D)
        FileUtilities.BinaryWrite(nfile, BFILE_MAINPERIODX, MainPeriodX)
        FileUtilities.BinaryWrite(nfile, BFILE_MAINPERIODY, MainPeriodY)
        FileUtilities.BinaryWrite(nfile, BFILE_MASSPERCENTX, MassPercentX)
        FileUtilities.BinaryWrite(nfile, BFILE_MASSPERCENTY, MassPercentY)
        ' Each stiffness enum goes out just before its Single reduction, at adjacent tags from 17
        ' to 26.
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMSTIFFNESS, BeamStiffness)
        FileUtilities.BinaryWrite(nfile, BFILE_BEAMSTIFFNESSREDUCTION, BeamStiffnessReduction)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNSTIFFNESS, ColumnStiffness)
        FileUtilities.BinaryWrite(nfile, BFILE_COLUMNSTIFFNESSREDUCTION, ColumnStiffnessReduction)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYSTIFFNESS, MasonryStiffness)
        FileUtilities.BinaryWrite(nfile, BFILE_MASONRYSTIFFNESSREDUCTION, MasonryStiffnessReduction)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHER1STIFFNESS, Other1Stiffness)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHER1STIFFNESSREDUCTION, Other1StiffnessReduction)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHER2STIFFNESS, Other2Stiffness)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHER2STIFFNESSREDUCTION, Other2StiffnessReduction)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHER1NAME, Other1Name)
        FileUtilities.BinaryWrite(nfile, BFILE_OTHER2NAME, Other2Name)
        ' The PGA Singles at tags 29 to 46 follow. In block 0 those numbers are strings, Booleans
        ' and enums, so these writes must stay after the switch.
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_SHEARCOLLAPSE, PGAclc_ShearCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_NODECOLLAPSE, PGAclc_NodeCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_TOTALROTATION, PGAclc_TotalRotation)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_SOILLIMIT, PGAclc_SoilLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_FOUNDATIONLIMIT, PGAclc_FoundationLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_LASTDEFORMATION, PGAclc_LastDeformation)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_OUTOFPLANRESISTENCE, PGAclc_OutOfPlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLC_PLANRESISTENCE, PGAclc_PlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_SHEARCOLLAPSE, PGAclv_ShearCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_NODECOLLAPSE, PGAclv_NodeCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_TOTALROTATION, PGAclv_TotalRotation)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_SOILLIMIT, PGAclv_SoilLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_FOUNDATIONLIMIT, PGAclv_FoundationLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_LASTDEFORMATION, PGAclv_LastDeformation)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_OUTOFPLANRESISTENCE, PGAclv_OutOfPlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLV_PLANRESISTENCE, PGAclv_PlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLD_DAMAGEDEFORMATION, PGAcld_DamageDeformation)
        FileUtilities.BinaryWrite(nfile, BFILE_PGACLO_DAMAGEDEFORMATION, PGAclo_DamageDeformation)
        ' The Tr Singles at tags 47 to 64 follow the same pattern as the PGA values.
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_SHEARCOLLAPSE, Trclc_ShearCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_NODECOLLAPSE, Trclc_NodeCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_TOTALROTATION, Trclc_TotalRotation)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_SOILLIMIT, Trclc_SoilLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_FOUNDATIONLIMIT, Trclc_FoundationLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_LASTDEFORMATION, Trclc_LastDeformation)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_OUTOFPLANRESISTENCE, Trclc_OutOfPlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLC_PLANRESISTENCE, Trclc_PlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_SHEARCOLLAPSE, Trclv_ShearCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_NODECOLLAPSE, Trclv_NodeCollapse)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_TOTALROTATION, Trclv_TotalRotation)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_SOILLIMIT, Trclv_SoilLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_FOUNDATIONLIMIT, Trclv_FoundationLimit)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_LASTDEFORMATION, Trclv_LastDeformation)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_OUTOFPLANRESISTENCE, Trclv_OutOfPlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLV_PLANRESISTENCE, Trclv_PlanResistence)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLD_DAMAGEDEFORMATION, Trcld_DamageDeformation)
        FileUtilities.BinaryWrite(nfile, BFILE_TRCLO_DAMAGEDEFORMATION, Trclo_DamageDeformation)
        ' Eight Alpha Singles at tags 65 to 72.
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_UC_PGA, Alpha_uc_PGA)
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_UC_TR, Alpha_uc_Tr)
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_UV_PGA, Alpha_uv_PGA)
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_UV_TR, Alpha_uv_Tr)
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_ED_PGA, Alpha_ed_PGA)
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_ED_TR, Alpha_ed_Tr)
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_EO_PGA, Alpha_eo_PGA)
        FileUtilities.BinaryWrite(nfile, BFILE_ALPHA_EO_TR, Alpha_eo_Tr)

        ' The Critical flags at tags 73 to 81 and their name string at 82.
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALFOUNDATION, CriticalFoundation)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALBEAM, CriticalBeam)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALCOLUMN, CriticalColumn)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALRCWALL, CriticalRCWall)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALMASONRY, CriticalMasonry)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALFLOORSLAB, CriticalFloorSlab)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALROOF, CriticalRoof)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALSTAIRCASE, CriticalStaircase)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALOTHERELEMENT, CriticalOtherElement)
        FileUtilities.BinaryWrite(nfile, BFILE_CRITICALOTHERELEMENTNAME, CriticalOtherElementName)
        ' The Improving flags and their two name strings at tags 83 to 93.
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGFOUNDATION, ImprovingFoundation)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGDUCTILITY, ImprovingDuctility)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGNODE, ImprovingNode)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGWALL, ImprovingWall)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGCHAIN, ImprovingChain)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGSLAPORROOF, ImprovingSlapOrRoof)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGTHRUSTDELETED, ImprovingThrustDeleted)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGOTHER1, ImprovingOther1)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGOTHER1NAME, ImprovingOther1Name)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGOTHER2, ImprovingOther2)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGOTHER2NAME, ImprovingOther2Name)
        ' Three Integers, then three Singles, then three Booleans, at tags 94 to 102.
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGCODE1, ImprovingCode1)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGCODE2, ImprovingCode2)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGCODE3, ImprovingCode3)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGCODE1_PERCENT, ImprovingCode1_Percent)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGCODE2_PERCENT, ImprovingCode2_Percent)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGCODE3_PERCENT, ImprovingCode3_Percent)
        FileUtilities.BinaryWrite(nfile, BFILE_CAPACITY_SLC, Capacity_SLC)
        FileUtilities.BinaryWrite(nfile, BFILE_CAPACITY_SLV, Capacity_SLV)
        FileUtilities.BinaryWrite(nfile, BFILE_CAPACITY_SLD, Capacity_SLD)
        ' Six Singles at tags 103 to 108.
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGPGA1, ImprovingPGA1)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGPGA2, ImprovingPGA2)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGPGA3, ImprovingPGA3)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGAPPROXIMATION1, ImprovingApproximation1)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGAPPROXIMATION2, ImprovingApproximation2)
        FileUtilities.BinaryWrite(nfile, BFILE_IMPROVINGAPPROXIMATION3, ImprovingApproximation3)

        ' Note at tag 109 is the last block 1 field before the CustomizeTab flags.
        FileUtilities.BinaryWrite(nfile, BFILE_NOTE, Note)

        ' The CustomizeTab flags are the last fields written and go in block 1.
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB1, CustomizeTab1)
        ' Tags 124 to 130 follow CustomizeTab1 at 123. All eight flags are Booleans and are read
        ' with GetBoolean in block 1.
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB2, CustomizeTab2)
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB12, CustomizeTab12)
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB18, CustomizeTab18)
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB19, CustomizeTab19)
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB22, CustomizeTab22)
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB23, CustomizeTab23)
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZETAB26_28, CustomizeTab26_28)


        ' Closes the bracket after the last field. The reader leaves its loop only when it reads
        ' the closing code and the byte after it, so this call must come last.
        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads a sheet written by Serialize from the current position of nfile and stops after code
    ''' 253. Only fields whose tags appear in the stream are assigned, and nothing is reset first. A
    ''' field missing from the file keeps the value it had before the call, which on a new instance
    ''' is its declared default. Load into a fresh instance when earlier values must not carry over.
    ''' nfile is left open.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)

        ' vs holds the current tag byte and is overwritten on every pass.
        Dim vs As Byte
        ' ver starts at 0, so tags are decoded as block 0 until the first block switch is read.
        Dim ver As Byte = 0

        ' This must leave nfile at the first tag that Serialize wrote after its opening bracket,
        ' because the loop reads a tag straight away.
        FileUtilities.BFileCheckAdd(nfile)

        ' Code 253 is the only way out of this loop, so whatever Serialize writes must include it
        ' after the last field.
        While (True)

            ' vs is the next tag byte. Every Case below must take exactly the value bytes that
            ' follow its tag, so that the next pass starts on a tag.
            vs = BinRead.GetCode(nfile)

            ' Tag 0 is the block switch that Serialize writes before the second group of fields.
            ' The byte after it becomes ver, and ver chooses which inner Select Case decodes every
            ' following tag until another tag 0 appears. A stream that never contains the switch
            ' is read entirely as block 0.
            If (vs = BFILE_BASE) Then
                ' Only 0 and 1 are handled as block numbers below. Serialize writes a single
                ' switch, and that switch is to block 1.
                ver = BinRead.GetCode(nfile)
                ' Continue While goes straight back to reading a tag, so the switch pair never
                ' reaches the Select Case and is never taken as a field.
                Continue While
            ElseIf (vs = FileUtilities.BDATAFILE_BRACKET_CLOSE) Then
                ' Code 253 ends the sheet. The byte after it is read and dropped before leaving
                ' the loop, so the caller continues just past that pair. Because the reader gives
                ' 0 and 253 these special meanings, no field tag in either block may use either
                ' value.
                BinRead.GetCode(nfile)
                Exit While
            End If

            ' Decoding depends on the pair (ver, vs), not on vs alone. For example, tag 126 is
            ' BFILE_SLO in block 0 and BFILE_CUSTOMIZETAB18 in block 1.
            Select Case ver

                ' Here BFILE_BASE serves as block number 0, not as a tag.
                Case BFILE_BASE

                    Select Case vs

                        ' Each Case must read the same type the writer used for that tag. Strings
                        ' use GetString, Integers and enums use GetInteger, Singles use GetSingle
                        ' and Booleans use GetBoolean. A wrong reader takes the wrong number of
                        ' bytes, and the next tag is then read from the middle of a value.
                        Case BFILE_SHEETNUM
                            ' Tags 1 to 6 are read as Integers, the same type as each of these
                            ' fields.
                            SheetNum = BinRead.GetInteger(nfile)
                        Case BFILE_DAY
                            day = BinRead.GetInteger(nfile)
                        Case BFILE_MONTH
                            month = BinRead.GetInteger(nfile)
                        Case BFILE_YEAR
                            year = BinRead.GetInteger(nfile)
                        Case BFILE_BUILDINGSCOUNT
                            BuildingsCount = BinRead.GetInteger(nfile)
                        Case BFILE_BUILDINGNUM
                            BuildingNum = BinRead.GetInteger(nfile)
                        Case BFILE_REGIONE
                            ' Every string in this method is read with GetString(nfile, False). A
                            ' new string field should use the same call, so that it reads what
                            ' BinaryWrite wrote.
                            Regione = BinRead.GetString(nfile, False)
                        Case BFILE_PROVINCIA
                            Provincia = BinRead.GetString(nfile, False)
                        Case BFILE_COMUNE
                            Comune = BinRead.GetString(nfile, False)
                        Case BFILE_FRAZLOC
                            Fraz_Loc = BinRead.GetString(nfile, False)
                        Case BFILE_ADDRESS
                            Address = BinRead.GetString(nfile, False)
                        Case BFILE_CIVICO
                            ' Civico and CAP come back as Integers and InsideCenter as a Boolean.
                            Civico = BinRead.GetInteger(nfile)
                        Case BFILE_CAP
                            CAP = BinRead.GetInteger(nfile)
                        Case BFILE_INSIDECENTER
                            InsideCenter = BinRead.GetBoolean(nfile)
                        Case BFILE_FOGLIO
                            Foglio = BinRead.GetString(nfile, False)
                        Case BFILE_ALL
                            All = BinRead.GetString(nfile, False)
                        Case BFILE_PAR1
                            par1 = BinRead.GetString(nfile, False)
                        Case BFILE_PAR2
                            par2 = BinRead.GetString(nfile, False)
                        Case BFILE_PAR3
                            par3 = BinRead.GetString(nfile, False)
                        Case BFILE_PAR4
                            par4 = BinRead.GetString(nfile, False)
                        Case BFILE_POSITION
                            ' The Integer from GetInteger is narrowed into the enum with no range
                            ' check, so a number outside the declared members is kept as it is.
                            ' The same holds for every enum field read in both blocks.
                            Position = BinRead.GetInteger(nfile)
                        Case BFILE_EAST
                            ' East, North and slm come back with GetSingle, which matches their
                            ' Single type.
                            East = BinRead.GetSingle(nfile)
                        Case BFILE_NORTH
                            North = BinRead.GetSingle(nfile)
                        Case BFILE_SLM
                            slm = BinRead.GetSingle(nfile)
                        Case BFILE_FUSONUM
                            FusoNum = BinRead.GetInteger(nfile)
                        Case BFILE_FUSOEW
                            FusoEW = BinRead.GetString(nfile, False)
                        Case BFILE_SYSTEMREF
                            ' SystemRef reads an Integer into the enum, the same way as Position.
                            SystemRef = BinRead.GetInteger(nfile)
                        Case BFILE_USECODE
                            UseCode = BinRead.GetString(nfile, False)
                        Case BFILE_CURRENTDESTINATION
                            CurrentDestination = BinRead.GetString(nfile, False)
                        Case BFILE_BUILDINGNAME
                            BuildingName = BinRead.GetString(nfile, False)
                        Case BFILE_OWNER
                            Owner = BinRead.GetString(nfile, False)
                        Case BFILE_OWNERISPUBLIC
                            OwnerIsPublic = BinRead.GetBoolean(nfile)
                        Case BFILE_USER
                            User = BinRead.GetString(nfile, False)
                        Case BFILE_ISBCA
                            IsBCA = BinRead.GetBoolean(nfile)
                        Case BFILE_OBJECTTYPE
                            ObjectType = BinRead.GetString(nfile, False)
                        Case BFILE_HIERARCHY
                            Hierarchy = BinRead.GetInteger(nfile)
                        Case BFILE_FLOORSCOUNT
                            FloorsCount = BinRead.GetInteger(nfile)
                        Case BFILE_FLOORHEIGTH
                            FloorHeigth = BinRead.GetSingle(nfile)
                        Case BFILE_FLOORAREA
                            FloorArea = BinRead.GetSingle(nfile)
                        Case BFILE_PROJECTYEAR
                            ProjectYear = BinRead.GetInteger(nfile)
                        Case BFILE_BUILDINGENDYEAR
                            BuildingEndYear = BinRead.GetInteger(nfile)
                        Case BFILE_NOINTERVENTION
                            ' When this tag is present, the stored value replaces the True that
                            ' NoIntervention starts with.
                            NoIntervention = BinRead.GetBoolean(nfile)
                        Case BFILE_BEFORESEISMICCLASS
                            BeforeSeismicClass = BinRead.GetBoolean(nfile)
                        Case BFILE_LASTINTERVYEAR
                            LastIntervYear = BinRead.GetInteger(nfile)
                        Case BFILE_INTERVENTION
                            Intervention = BinRead.GetInteger(nfile)
                        Case BFILE_MAINMATERIAL
                            ' MainMaterial and OtherMainMaterial are read as unrelated fields,
                            ' each at its own tag.
                            MainMaterial = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERMAINMATERIAL
                            OtherMainMaterial = BinRead.GetString(nfile, False)
                        Case BFILE_BUILDINGUSED
                            BuildingUsed = BinRead.GetBoolean(nfile)
                        Case BFILE_PEOPLEINBUILDING
                            PeopleInBuilding = BinRead.GetInteger(nfile)
                        Case BFILE_OPENFOR
                            OpenFor = BinRead.GetBoolean(nfile)
                        Case BFILE_WEAKPEOPLE
                            WeakPeople = BinRead.GetBoolean(nfile)
                        Case BFILE_MORPHOLOGY
                            Morphology = BinRead.GetInteger(nfile)
                        Case BFILE_LANDSLIDE
                            Landslide = BinRead.GetBoolean(nfile)
                        Case BFILE_DESTINETIONCODE0
                            DestinetionCode0 = BinRead.GetString(nfile, False)
                        Case BFILE_DESTINETION0
                            Destinetion0 = BinRead.GetString(nfile, False)
                        Case BFILE_DESTINETIONCODENEW
                            DestinetionCodeNew = BinRead.GetString(nfile, False)
                        Case BFILE_DESTINETIONNEW
                            DestinetionNew = BinRead.GetString(nfile, False)
                        Case BFILE_OVERELEVATION
                            OverElevation = BinRead.GetBoolean(nfile)
                        Case BFILE_EXPANSION
                            Expansion = BinRead.GetBoolean(nfile)
                        Case BFILE_DESTINATIONCHANGE
                            DestinationChange = BinRead.GetBoolean(nfile)
                        Case BFILE_STRUCTUTRALCHANGE1
                            StructutralChange1 = BinRead.GetBoolean(nfile)
                        Case BFILE_STRUCTUTRALCHANGE2
                            StructutralChange2 = BinRead.GetBoolean(nfile)
                        Case BFILE_SEISMICIMPROVEMENT
                            SeismicImprovement = BinRead.GetBoolean(nfile)
                        Case BFILE_ONLYREPAIR
                            OnlyRepair = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERTYPE
                            OtherType = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERTYPENAME
                            OtherTypeName = BinRead.GetString(nfile, False)
                        Case BFILE_EVENTCODE1
                            EventCode1 = BinRead.GetString(nfile, False)
                        Case BFILE_EVENTCODE2
                            EventCode2 = BinRead.GetString(nfile, False)
                        Case BFILE_EVENTCODE3
                            EventCode3 = BinRead.GetString(nfile, False)
                        Case BFILE_DATE1DAY
                            ' The date parts come back as text, matching their String
                            ' declarations. Nothing checks that the text holds a day, month or
                            ' year.
                            Date1Day = BinRead.GetString(nfile, False)
                        Case BFILE_DATE2DAY
                            Date2Day = BinRead.GetString(nfile, False)
                        Case BFILE_DATE3DAY
                            Date3Day = BinRead.GetString(nfile, False)
                        Case BFILE_DATE1MONTH
                            Date1Month = BinRead.GetString(nfile, False)
                        Case BFILE_DATE2MONTH
                            Date2Month = BinRead.GetString(nfile, False)
                        Case BFILE_DATE3MONTH
                            Date3Month = BinRead.GetString(nfile, False)
                        Case BFILE_DATE1YEAR
                            Date1Year = BinRead.GetString(nfile, False)
                        Case BFILE_DATE2YEAR
                            Date2Year = BinRead.GetString(nfile, False)
                        Case BFILE_DATE3YEAR
                            Date3Year = BinRead.GetString(nfile, False)
                        Case BFILE_INTERVENTTYPE1
                            InterventType1 = BinRead.GetString(nfile, False)
                        Case BFILE_INTERVENTTYPE2
                            InterventType2 = BinRead.GetString(nfile, False)
                        Case BFILE_INTERVENTTYPE3
                            InterventType3 = BinRead.GetString(nfile, False)
                        Case BFILE_PERIMETER
                            Perimeter = BinRead.GetBoolean(nfile)
                        Case BFILE_LANDSLIDER4
                            LandslideR4 = BinRead.GetBoolean(nfile)
                        Case BFILE_ALLUVIONR4
                            AlluvionR4 = BinRead.GetBoolean(nfile)
                        Case BFILE_ORGANIZATIONSYSTEMCA
                            OrganizationSystemCA = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERSYSTEMCA
                            OtherSystemCA = BinRead.GetString(nfile, False)
                        Case BFILE_ORGANIZATIONSYSTEMSTEEL
                            OrganizationSystemSteel = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERSYSTEMSTEEL
                            OtherSystemSteel = BinRead.GetString(nfile, False)

                        ' Drops the spacer integer written with the tag, then lets the nested
                        ' object read its own data from the same stream. The data goes into the
                        ' instance that was created with the sheet, so any reference to
                        ' MasonryPietrame held elsewhere sees the loaded values.
                        Case BFILE_MASONRYPIETRAME
                            BinRead.GetInteger(nfile)
                            ' The nested reader must stop exactly at the end of the data its own
                            ' Serialize wrote, because the next byte this loop reads is taken as a
                            ' tag of this sheet.
                            MasonryPietrame.inSerialize(nfile)
                        Case BFILE_MASONRYSBOZZATI
                            BinRead.GetInteger(nfile)
                            MasonrySbozzati.inSerialize(nfile)
                        Case BFILE_MASONRYSPACCO
                            BinRead.GetInteger(nfile)
                            MasonrySpacco.inSerialize(nfile)
                        Case BFILE_MASONRYTENERA
                            BinRead.GetInteger(nfile)
                            MasonryTenera.inSerialize(nfile)
                        Case BFILE_MASONRYSQUADRATI
                            BinRead.GetInteger(nfile)
                            MasonrySquadrati.inSerialize(nfile)
                        Case BFILE_MASONRYPIENI
                            BinRead.GetInteger(nfile)
                            MasonryPieni.inSerialize(nfile)
                        Case BFILE_MASONRYSEMIPIENI
                            BinRead.GetInteger(nfile)
                            MasonrySemipieni.inSerialize(nfile)
                        Case BFILE_MASONRYFORATI
                            BinRead.GetInteger(nfile)
                            MasonryForati.inSerialize(nfile)
                        Case BFILE_MASONRYFORATISECCO
                            BinRead.GetInteger(nfile)
                            MasonryForatiSecco.inSerialize(nfile)
                        Case BFILE_MASONRYCALCESTRUZZO
                            BinRead.GetInteger(nfile)
                            MasonryCalcestruzzo.inSerialize(nfile)
                        Case BFILE_MASONRYCALCESTRUZZOSEMIPIENI
                            BinRead.GetInteger(nfile)
                            MasonryCalcestruzzoSemipieni.inSerialize(nfile)
                        Case BFILE_MASONRYOTHER
                            BinRead.GetInteger(nfile)
                            MasonryOther.inSerialize(nfile)

                        Case BFILE_VAULTNOCHAIN
                            VaultNoChain = BinRead.GetBoolean(nfile)
                        Case BFILE_VAULTWITHCHAIN
                            VaultWithChain = BinRead.GetBoolean(nfile)
                        Case BFILE_FLEXDIAPHRAM
                            FlexDiaphram = BinRead.GetBoolean(nfile)
                        Case BFILE_SEMIRIGIDDIAPHRAM
                            SemirigidDiaphram = BinRead.GetBoolean(nfile)
                        Case BFILE_RIGIDDIAPHRAM
                            RigidDiaphram = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERDIAPHRAM
                            OtherDiaphram = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERDIAPHRAMNAME
                            OtherDiaphramName = BinRead.GetString(nfile, False)
                        Case BFILE_ROOF
                            ' Roof is read as an Integer into RoofEnum, and OtherRoof follows
                            ' under its own tag.
                            Roof = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERROOF
                            OtherRoof = BinRead.GetString(nfile, False)
                        Case BFILE_IRREGULARPLANPARTITION
                            IrregularPlanPartition = BinRead.GetBoolean(nfile)
                        Case BFILE_IRREGULARVERTICALPARTITION
                            IrregularVerticalPartition = BinRead.GetBoolean(nfile)
                        Case BFILE_PARTIALVERTICALPARTITION
                            PartialVerticalPartition = BinRead.GetBoolean(nfile)
                        Case BFILE_FRAGILECOLLAPSE
                            FragileCollapse = BinRead.GetBoolean(nfile)
                        Case BFILE_PILOTIS
                            Pilotis = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERPARTITION
                            OtherPartition = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERPARTITIONNAME
                            OtherPartitionName = BinRead.GetString(nfile, False)
                        Case BFILE_PLINTHBLOCK
                            PlinthBlock = BinRead.GetBoolean(nfile)
                        Case BFILE_CONNECTEDPLINTH
                            ConnectedPlinth = BinRead.GetBoolean(nfile)
                        Case BFILE_REVERSEDBEAM
                            ReversedBeam = BinRead.GetBoolean(nfile)
                        Case BFILE_PLATE
                            Plate = BinRead.GetBoolean(nfile)
                        Case BFILE_DEEPFOUNDATION
                            DeepFoundation = BinRead.GetBoolean(nfile)
                        Case BFILE_STEPSFOUNDATION
                            StepsFoundation = BinRead.GetBoolean(nfile)
                        Case BFILE_PERIOD
                            Period = BinRead.GetInteger(nfile)
                        ' Same pattern as the masonry entries: the spacer integer is read and
                        ' ignored, then the existing SLO instance reads itself.
                        Case BFILE_SLO
                            BinRead.GetInteger(nfile)
                            ' SLO, SLD, SLV and SLC each read their own data after the spacer.
                            ' After the nested call, the next byte must be a tag of this sheet.
                            SLO.inSerialize(nfile)
                        Case BFILE_SLD
                            BinRead.GetInteger(nfile)
                            SLD.inSerialize(nfile)
                        Case BFILE_SLV
                            BinRead.GetInteger(nfile)
                            SLV.inSerialize(nfile)
                        Case BFILE_SLC
                            BinRead.GetInteger(nfile)
                            SLC.inSerialize(nfile)

                        Case BFILE_GEOLOGICALMAPS
                            GeologicalMaps = BinRead.GetBoolean(nfile)
                        Case BFILE_EXISTINGTEST
                            ExistingTest = BinRead.GetBoolean(nfile)
                        Case BFILE_INSITUTEST
                            InSituTest = BinRead.GetBoolean(nfile)
                        Case BFILE_GEOGNOSTINGTEST
                            GeognostingTest = BinRead.GetBoolean(nfile)
                        Case BFILE_SPT_CPT
                            SPT_CPT = BinRead.GetBoolean(nfile)
                        Case BFILE_DOWNORCROSS_HOLE
                            DownOrCross_Hole = BinRead.GetBoolean(nfile)
                        Case BFILE_SURFACESEISMICTEST
                            SurfaceSeismicTest = BinRead.GetBoolean(nfile)
                        Case BFILE_GRANULOMETRICTEST
                            GranulometricTest = BinRead.GetBoolean(nfile)
                        Case BFILE_TRIAXIALTEST
                            TriaxialTest = BinRead.GetBoolean(nfile)
                        Case BFILE_SHEARTEST
                            ShearTest = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERTEST
                            OtherTest = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERTESTNAME
                            OtherTestName = BinRead.GetString(nfile, False)
                        Case BFILE_CAVITY
                            Cavity = BinRead.GetBoolean(nfile)
                        Case BFILE_SEVERALSOIL
                            SeveralSoil = BinRead.GetBoolean(nfile)
                        Case BFILE_VS30
                            Vs30 = BinRead.GetSingle(nfile)
                        Case BFILE_NSPT
                            ' Nspt is the one Integer among the soil numbers, so GetInteger here
                            ' has to match the Integer that Serialize wrote.
                            Nspt = BinRead.GetInteger(nfile)
                        Case BFILE_QC
                            qc = BinRead.GetSingle(nfile)
                        Case BFILE_CU
                            Cu = BinRead.GetSingle(nfile)
                        Case BFILE_LIQUEFACTION
                            Liquefaction = BinRead.GetBoolean(nfile)
                        Case BFILE_ZW
                            Zw = BinRead.GetSingle(nfile)
                        Case BFILE_ZG
                            Zg = BinRead.GetSingle(nfile)
                        Case BFILE_LARGESOIL
                            LargeSoil = BinRead.GetBoolean(nfile)
                        Case BFILE_FINESANDDEPTH
                            FineSandDepth = BinRead.GetSingle(nfile)
                        Case BFILE_MEDIUMSANDDEPTH
                            MediumSandDepth = BinRead.GetSingle(nfile)
                        Case BFILE_LARGESANDDEPTH
                            LargeSandDepth = BinRead.GetSingle(nfile)
                        Case BFILE_FINESANDDENSITY
                            ' The three densities are read as Integers into SandDensityEnum.
                            FineSandDensity = BinRead.GetInteger(nfile)
                        Case BFILE_MEDIUMSANDDENSITY
                            MediumSandDensity = BinRead.GetInteger(nfile)
                        Case BFILE_LARGESANDDENSITY
                            LargeSandDensity = BinRead.GetInteger(nfile)
                        Case BFILE_SOILCATEGORY
                            SoilCategory = BinRead.GetString(nfile, False)
                        Case BFILE_ST
                            St = BinRead.GetSingle(nfile)
                        Case BFILE_RSL
                            RSL = BinRead.GetBoolean(nfile)
                        Case BFILE_COMPACTSYMMETRICPLAN
                            CompactSymmetricplan = BinRead.GetBoolean(nfile)
                        Case BFILE_SIDERECTRATIO
                            SideRectRatio = BinRead.GetSingle(nfile)
                        Case BFILE_PROJECTIONSPERCENT
                            ProjectionsPercent = BinRead.GetSingle(nfile)
                        Case BFILE_RIGIDFLOORS
                            RigidFloors = BinRead.GetBoolean(nfile)
                        Case BFILE_HEIGTHELEMENTPERCENT
                            HeigthElementPercent = BinRead.GetSingle(nfile)
                        Case BFILE_CHANGEINKANDM
                            ChangeInKandM = BinRead.GetSingle(nfile)
                        Case BFILE_MAXREDUCTIONINSECTION_P1
                            MaxReductioninSection_P1 = BinRead.GetSingle(nfile)
                        Case BFILE_MAXREDUCTIONINSECTION_PT
                            MaxReductioninSection_PT = BinRead.GetSingle(nfile)
                        Case BFILE_NOSTRUCTURALELEMENT
                            NoStructuralElement = BinRead.GetBoolean(nfile)
                        Case BFILE_BUILDINGISREGULAR
                            BuildingIsRegular = BinRead.GetBoolean(nfile)
                        Case BFILE_CONFIDENCEFACTOR_PCM
                            ConfidenceFactor_PCM = BinRead.GetBoolean(nfile)
                        Case BFILE_CONFIDENCEFACTOR_VALUE
                            ConfidenceFactor_Value = BinRead.GetSingle(nfile)
                        Case BFILE_LC
                            LC = BinRead.GetInteger(nfile)
                        Case BFILE_ORIGINALPROJECT
                            OriginalProject = BinRead.GetBoolean(nfile)
                        Case BFILE_STRUCTURALDETAILS
                            StructuralDetails = BinRead.GetInteger(nfile)
                        Case BFILE_MATERIALPROPERTY
                            MaterialProperty = BinRead.GetInteger(nfile)
                        Case BFILE_BEAMSURVEY
                            BeamSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_COLUMNSURVEY
                            ColumnSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_WALLSURVEY
                            WallSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_NODESURVEY
                            NodeSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERELEMENTSURVEY
                            OtherElementSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERELEMENTSURVEYNAME
                            OtherElementSurveyName = BinRead.GetString(nfile, False)
                        Case BFILE_BEAMTESTCLS
                            ' These ten test fields are read back as Integers.
                            BeamTestCls = BinRead.GetInteger(nfile)
                        Case BFILE_BEAMTESTSTEEL
                            BeamTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_COLUMNTESTCLS
                            ColumnTestCls = BinRead.GetInteger(nfile)
                        Case BFILE_COLUMNTESTSTEEL
                            ColumnTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_WALLTESTCLS
                            WallTestCls = BinRead.GetInteger(nfile)
                        Case BFILE_WALLTESTSTEEL
                            WallTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_NODETESTCLS
                            NodeTestCls = BinRead.GetInteger(nfile)
                        Case BFILE_NODETESTSTEEL
                            NodeTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERELEMENTTESTCLS
                            OtherElementTestCls = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERELEMENTTESTSTEEL
                            OtherElementTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERELEMENTTESTNAME
                            OtherElementTestName = BinRead.GetString(nfile, False)
                        Case BFILE_NONDESTRUCIVETESTA
                            NonDestruciveTestA = BinRead.GetString(nfile, False)
                        Case BFILE_NONDESTRUCIVETESTB
                            NonDestruciveTestB = BinRead.GetString(nfile, False)
                        Case BFILE_NONDESTRUCIVETESTC
                            NonDestruciveTestC = BinRead.GetString(nfile, False)
                        Case BFILE_BEAMLINKSURVEY
                            BeamLinkSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_COLUMNLINKSURVEY
                            ColumnLinkSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_NODELINKSURVEY
                            NodeLinkSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERELEMENTLINKSURVEY
                            OtherElementLinkSurvey = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERELEMENTLINKSURVEYNAME
                            OtherElementLinkSurveyName = BinRead.GetString(nfile, False)
                        Case BFILE_BEAMMATERIALTESTSTEEL
                            BeamMaterialTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_BEAMMATERIALTESTPIN
                            BeamMaterialTestPin = BinRead.GetInteger(nfile)
                        Case BFILE_COLUMNMATERIALTESTSTEEL
                            ColumnMaterialTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_COLUMNMATERIALTESTPIN
                            ColumnMaterialTestPin = BinRead.GetInteger(nfile)
                        Case BFILE_NODEMATERIALTESTSTEEL
                            NodeMaterialTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_NODEMATERIALTESTPIN
                            NodeMaterialTestPin = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERELEMENTMATERIALTESTSTEEL
                            OtherElementMaterialTestSteel = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERELEMENTMATERIALTESTPIN
                            OtherElementMaterialTestPin = BinRead.GetInteger(nfile)
                        Case BFILE_OTHERELEMENTMATERIALTESTNAME
                            OtherElementMaterialTestName = BinRead.GetString(nfile, False)
                        Case BFILE_MASONRYORIGINALPROJECT
                            MasonryOriginalProject = BinRead.GetBoolean(nfile)
                        Case BFILE_MASONRYSTRUCTURALSURVEY
                            MasonryStructuralSurvey = BinRead.GetBoolean(nfile)
                        Case BFILE_MASONRYCRACKSURVEY
                            MasonryCrackSurvey = BinRead.GetBoolean(nfile)
                        Case BFILE_EXTENSIVETEST
                            ExtensiveTest = BinRead.GetBoolean(nfile)
                        Case BFILE_GOODVERTICALLINK
                            GoodVerticalLink = BinRead.GetBoolean(nfile)
                        Case BFILE_GOODFLOORWALLLINK
                            GoodFloorWallLink = BinRead.GetBoolean(nfile)
                        Case BFILE_FLOORBEAM
                            FloorBeam = BinRead.GetBoolean(nfile)
                        Case BFILE_LINTEL
                            Lintel = BinRead.GetBoolean(nfile)
                        Case BFILE_THRUSTDELETED
                            ThrustDeleted = BinRead.GetBoolean(nfile)
                        Case BFILE_VULNERABILITYELEMENT
                            VulnerabilityElement = BinRead.GetBoolean(nfile)
                        Case BFILE_MASONRYTEST
                            MasonryTest = BinRead.GetInteger(nfile)
                        Case BFILE_SIMPLEBUILDING
                            SimpleBuilding = BinRead.GetBoolean(nfile)
                        Case BFILE_OTHERMATERIALNAME
                            OtherMaterialName = BinRead.GetString(nfile, False)
                        Case BFILE_CLSFOUNDATION_FC
                            ' The material Singles are read one per tag. A missing tag leaves that
                            ' field at its earlier value.
                            ClsFoundation_fc = BinRead.GetSingle(nfile)
                        Case BFILE_CLSBEAM_FC
                            ClsBeam_fc = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY1_FC
                            Masonry1_fc = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY2_FC
                            Masonry2_fc = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERMATERIAL_FC
                            OtherMaterial_fc = BinRead.GetSingle(nfile)
                        Case BFILE_CLSFOUNDATION_FT
                            ClsFoundation_ft = BinRead.GetSingle(nfile)
                        Case BFILE_CLSBEAM_FT
                            ClsBeam_ft = BinRead.GetSingle(nfile)
                        Case BFILE_STEELBARS_FT
                            SteelBars_ft = BinRead.GetSingle(nfile)
                        Case BFILE_STEELSECTION_FT
                            SteelSection_ft = BinRead.GetSingle(nfile)
                        Case BFILE_STEELPIN_FT
                            SteelPin_ft = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY1_FT
                            Masonry1_ft = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY2_FT
                            Masonry2_ft = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERMATERIAL_FT
                            OtherMaterial_ft = BinRead.GetSingle(nfile)
                        Case BFILE_CLSFOUNDATION_TR
                            ClsFoundation_tr = BinRead.GetSingle(nfile)
                        Case BFILE_CLSBEAM_TR
                            ClsBeam_tr = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY1_TR
                            Masonry1_tr = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY2_TR
                            Masonry2_tr = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERMATERIAL_TR
                            OtherMaterial_tr = BinRead.GetSingle(nfile)
                        Case BFILE_CLSFOUNDATION_E
                            ClsFoundation_E = BinRead.GetSingle(nfile)
                        Case BFILE_CLSBEAM_E
                            ClsBeam_E = BinRead.GetSingle(nfile)
                        Case BFILE_STEELBARS_E
                            SteelBars_E = BinRead.GetSingle(nfile)
                        Case BFILE_STEELSECTION_E
                            SteelSection_E = BinRead.GetSingle(nfile)
                        Case BFILE_STEELPIN_E
                            SteelPin_E = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY1_E
                            Masonry1_E = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY2_E
                            ' Masonry2_E is the last tag of block 0. OtherMaterial_E is decoded
                            ' only after the switch, as block 1 tag 1.
                            Masonry2_E = BinRead.GetSingle(nfile)
                        ' A tag this block does not list raises run-time error 200, and the load
                        ' stops there. Fields read before that point keep their new values. A tag
                        ' added to Serialize therefore needs a matching Case here, in the same
                        ' block the writer puts it in. A file that carries a newer tag cannot be
                        ' opened by a reader that lacks that Case.
                        Case Else
                            Error 200
                    End Select

                ' This Case matches ver = 1. It is not a tag: BFILE_OTHERMATERIAL_E appears here
                ' only because its value is 1. The tags inside this block reuse the block 0
                ' numbers, so one byte means a different field depending on the last block switch
                ' read.
                Case BFILE_OTHERMATERIAL_E

                    ' Block 1 uses tags 1 to 109 and 123 to 130. Values 110 to 122 are not
                    ' assigned here, so they raise error 200 in this block.
                    Select Case vs
                        Case BFILE_OTHERMATERIAL_E
                            ' OtherMaterial_E is the first field of block 1, although the other
                            ' modulus fields end block 0 at tag 249.
                            OtherMaterial_E = BinRead.GetSingle(nfile)
                        Case BFILE_CLSFOUNDATION_G
                            ' The _G Singles exist only in block 1. In block 0, tags 2 to 9 would
                            ' set the date and place fields instead.
                            ClsFoundation_G = BinRead.GetSingle(nfile)
                        Case BFILE_CLSBEAM_G
                            ClsBeam_G = BinRead.GetSingle(nfile)
                        Case BFILE_STEELBARS_G
                            SteelBars_G = BinRead.GetSingle(nfile)
                        Case BFILE_STEELSECTION_G
                            SteelSection_G = BinRead.GetSingle(nfile)
                        Case BFILE_STEELPIN_G
                            SteelPin_G = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY1_G
                            Masonry1_G = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRY2_G
                            Masonry2_G = BinRead.GetSingle(nfile)
                        Case BFILE_OTHERMATERIAL_G
                            OtherMaterial_G = BinRead.GetSingle(nfile)
                        Case BFILE_ANALYSISMETHOD
                            ' AnalysisMethod is read as an Integer into AnalysisEnum.
                            AnalysisMethod = BinRead.GetInteger(nfile)
                        Case BFILE_Q
                            q = BinRead.GetSingle(nfile)
                        Case BFILE_MODEL2D
                            Model2D = BinRead.GetBoolean(nfile)
                        Case BFILE_MAINPERIODX
                            MainPeriodX = BinRead.GetSingle(nfile)
                        Case BFILE_MAINPERIODY
                            MainPeriodY = BinRead.GetSingle(nfile)
                        Case BFILE_MASSPERCENTX
                            MassPercentX = BinRead.GetSingle(nfile)
                        Case BFILE_MASSPERCENTY
                            MassPercentY = BinRead.GetSingle(nfile)
                        Case BFILE_BEAMSTIFFNESS
                            ' The stiffness tags alternate. Odd tags 17 to 25 are enums read with
                            ' GetInteger, and even tags 18 to 26 are Singles read with GetSingle.
                            BeamStiffness = BinRead.GetInteger(nfile)
                        Case BFILE_BEAMSTIFFNESSREDUCTION
                            BeamStiffnessReduction = BinRead.GetSingle(nfile)
                        Case BFILE_COLUMNSTIFFNESS
                            ColumnStiffness = BinRead.GetInteger(nfile)
                        Case BFILE_COLUMNSTIFFNESSREDUCTION
                            ColumnStiffnessReduction = BinRead.GetSingle(nfile)
                        Case BFILE_MASONRYSTIFFNESS
                            MasonryStiffness = BinRead.GetInteger(nfile)
                        Case BFILE_MASONRYSTIFFNESSREDUCTION
                            MasonryStiffnessReduction = BinRead.GetSingle(nfile)
                        Case BFILE_OTHER1STIFFNESS
                            Other1Stiffness = BinRead.GetInteger(nfile)
                        Case BFILE_OTHER1STIFFNESSREDUCTION
                            Other1StiffnessReduction = BinRead.GetSingle(nfile)
                        Case BFILE_OTHER2STIFFNESS
                            Other2Stiffness = BinRead.GetInteger(nfile)
                        Case BFILE_OTHER2STIFFNESSREDUCTION
                            Other2StiffnessReduction = BinRead.GetSingle(nfile)
                        Case BFILE_OTHER1NAME
                            Other1Name = BinRead.GetString(nfile, False)
                        Case BFILE_OTHER2NAME
                            Other2Name = BinRead.GetString(nfile, False)
                        Case BFILE_PGACLC_SHEARCOLLAPSE
                            ' All 44 tags from 29 to 72 are read with GetSingle.
                            PGAclc_ShearCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLC_NODECOLLAPSE
                            PGAclc_NodeCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLC_TOTALROTATION
                            PGAclc_TotalRotation = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLC_SOILLIMIT
                            PGAclc_SoilLimit = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLC_FOUNDATIONLIMIT
                            PGAclc_FoundationLimit = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLC_LASTDEFORMATION
                            PGAclc_LastDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLC_OUTOFPLANRESISTENCE
                            PGAclc_OutOfPlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLC_PLANRESISTENCE
                            PGAclc_PlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_SHEARCOLLAPSE
                            PGAclv_ShearCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_NODECOLLAPSE
                            PGAclv_NodeCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_TOTALROTATION
                            PGAclv_TotalRotation = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_SOILLIMIT
                            PGAclv_SoilLimit = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_FOUNDATIONLIMIT
                            PGAclv_FoundationLimit = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_LASTDEFORMATION
                            PGAclv_LastDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_OUTOFPLANRESISTENCE
                            PGAclv_OutOfPlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLV_PLANRESISTENCE
                            PGAclv_PlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLD_DAMAGEDEFORMATION
                            PGAcld_DamageDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_PGACLO_DAMAGEDEFORMATION
                            PGAclo_DamageDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_SHEARCOLLAPSE
                            Trclc_ShearCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_NODECOLLAPSE
                            Trclc_NodeCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_TOTALROTATION
                            Trclc_TotalRotation = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_SOILLIMIT
                            Trclc_SoilLimit = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_FOUNDATIONLIMIT
                            Trclc_FoundationLimit = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_LASTDEFORMATION
                            Trclc_LastDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_OUTOFPLANRESISTENCE
                            Trclc_OutOfPlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLC_PLANRESISTENCE
                            Trclc_PlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_SHEARCOLLAPSE
                            Trclv_ShearCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_NODECOLLAPSE
                            Trclv_NodeCollapse = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_TOTALROTATION
                            Trclv_TotalRotation = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_SOILLIMIT
                            Trclv_SoilLimit = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_FOUNDATIONLIMIT
                            Trclv_FoundationLimit = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_LASTDEFORMATION
                            Trclv_LastDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_OUTOFPLANRESISTENCE
                            Trclv_OutOfPlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLV_PLANRESISTENCE
                            Trclv_PlanResistence = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLD_DAMAGEDEFORMATION
                            Trcld_DamageDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_TRCLO_DAMAGEDEFORMATION
                            Trclo_DamageDeformation = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_UC_PGA
                            Alpha_uc_PGA = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_UC_TR
                            Alpha_uc_Tr = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_UV_PGA
                            Alpha_uv_PGA = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_UV_TR
                            Alpha_uv_Tr = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_ED_PGA
                            Alpha_ed_PGA = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_ED_TR
                            Alpha_ed_Tr = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_EO_PGA
                            Alpha_eo_PGA = BinRead.GetSingle(nfile)
                        Case BFILE_ALPHA_EO_TR
                            Alpha_eo_Tr = BinRead.GetSingle(nfile)
                        Case BFILE_CRITICALFOUNDATION
                            ' The Critical flags come back with GetBoolean, and the name at tag 82
                            ' with GetString.
                            CriticalFoundation = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALBEAM
                            CriticalBeam = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALCOLUMN
                            CriticalColumn = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALRCWALL
                            CriticalRCWall = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALMASONRY
                            CriticalMasonry = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALFLOORSLAB
                            CriticalFloorSlab = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALROOF
                            CriticalRoof = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALSTAIRCASE
                            CriticalStaircase = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALOTHERELEMENT
                            CriticalOtherElement = BinRead.GetBoolean(nfile)
                        Case BFILE_CRITICALOTHERELEMENTNAME
                            CriticalOtherElementName = BinRead.GetString(nfile, False)
                        Case BFILE_IMPROVINGFOUNDATION
                            ImprovingFoundation = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGDUCTILITY
                            ImprovingDuctility = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGNODE
                            ImprovingNode = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGWALL
                            ImprovingWall = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGCHAIN
                            ImprovingChain = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGSLAPORROOF
                            ImprovingSlapOrRoof = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGTHRUSTDELETED
                            ImprovingThrustDeleted = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGOTHER1
                            ImprovingOther1 = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGOTHER1NAME
                            ImprovingOther1Name = BinRead.GetString(nfile, False)
                        Case BFILE_IMPROVINGOTHER2
                            ImprovingOther2 = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGOTHER2NAME
                            ImprovingOther2Name = BinRead.GetString(nfile, False)
                        Case BFILE_IMPROVINGCODE1
                            ' ImprovingCode1 to ImprovingCode3 are Integers, and the percentages
                            ' right after them are Singles.
                            ImprovingCode1 = BinRead.GetInteger(nfile)
                        Case BFILE_IMPROVINGCODE2
                            ImprovingCode2 = BinRead.GetInteger(nfile)
                        Case BFILE_IMPROVINGCODE3
                            ImprovingCode3 = BinRead.GetInteger(nfile)
                        Case BFILE_IMPROVINGCODE1_PERCENT
                            ImprovingCode1_Percent = BinRead.GetSingle(nfile)
                        Case BFILE_IMPROVINGCODE2_PERCENT
                            ImprovingCode2_Percent = BinRead.GetSingle(nfile)
                        Case BFILE_IMPROVINGCODE3_PERCENT
                            ImprovingCode3_Percent = BinRead.GetSingle(nfile)
                        Case BFILE_CAPACITY_SLC
                            ' The three Capacity flags come back as Booleans.
                            Capacity_SLC = BinRead.GetBoolean(nfile)
                        Case BFILE_CAPACITY_SLV
                            Capacity_SLV = BinRead.GetBoolean(nfile)
                        Case BFILE_CAPACITY_SLD
                            Capacity_SLD = BinRead.GetBoolean(nfile)
                        Case BFILE_IMPROVINGPGA1
                            ImprovingPGA1 = BinRead.GetSingle(nfile)
                        Case BFILE_IMPROVINGPGA2
                            ImprovingPGA2 = BinRead.GetSingle(nfile)
                        Case BFILE_IMPROVINGPGA3
                            ImprovingPGA3 = BinRead.GetSingle(nfile)
                        Case BFILE_IMPROVINGAPPROXIMATION1
                            ImprovingApproximation1 = BinRead.GetSingle(nfile)
                        Case BFILE_IMPROVINGAPPROXIMATION2
                            ImprovingApproximation2 = BinRead.GetSingle(nfile)
                        Case BFILE_IMPROVINGAPPROXIMATION3
                            ImprovingApproximation3 = BinRead.GetSingle(nfile)
                        Case BFILE_NOTE
                            ' Note is the last string of block 1.
                            Note = BinRead.GetString(nfile, False)

                        Case BFILE_CUSTOMIZETAB1
                            ' Tag 123 here sets CustomizeTab1. The same byte read before the
                            ' switch would set DeepFoundation.
                            CustomizeTab1 = BinRead.GetBoolean(nfile)
                        Case BFILE_CUSTOMIZETAB2
                            CustomizeTab2 = BinRead.GetBoolean(nfile)
                        Case BFILE_CUSTOMIZETAB12
                            CustomizeTab12 = BinRead.GetBoolean(nfile)
                        Case BFILE_CUSTOMIZETAB18
                            CustomizeTab18 = BinRead.GetBoolean(nfile)
                        Case BFILE_CUSTOMIZETAB19
                            CustomizeTab19 = BinRead.GetBoolean(nfile)
                        Case BFILE_CUSTOMIZETAB22
                            CustomizeTab22 = BinRead.GetBoolean(nfile)
                        Case BFILE_CUSTOMIZETAB23
                            CustomizeTab23 = BinRead.GetBoolean(nfile)
                        Case BFILE_CUSTOMIZETAB26_28
                            CustomizeTab26_28 = BinRead.GetBoolean(nfile)
                        ' Same rule for block 1: an unlisted tag raises error 200 and ends the
                        ' load partway through.
                        Case Else
                            Error 200
                    End Select

            End Select

        End While

    End Sub

    ''' <summary>
    ''' Splits a text file into segments and writes their lengths, in characters, to SegLenFileName.
    ''' Outside polyline mode, consecutive characters form one segment. The dictionary marker and
    ''' the two characters after it become three segments of length 1 and turn polyline mode on. In
    ''' polyline mode every character is its own segment of length 1. "$" turns polyline mode off
    ''' and is not counted. Example: the nine characters a, b, marker, x, y, z, $, c, d give the
    ''' segments "ab", marker, "x", "y", "z", "cd", with lengths 2, 1, 1, 1, 1, 2. The file then
    ''' holds the header 5 followed by those six values.
    ''' </summary>
    Public Sub ScheetMaker(ByVal InputFileName As String, ByVal SegLenFileName As String)

        'Sub per la divisione delle sezioni di input
        Dim inpString As String
        ' Mid is 1-based, so ns starts at 1 and the loop runs while ns <= Len.
        Dim ns As Integer = 1
        ' i is the index of the entry being filled and starts at 0, so the first segment goes into
        ' Lenline(0).
        Dim nr, i As Integer
        ' tempinput holds the single character at ns on each pass.
        Dim tempinput As String
        ' Indexes run from 0 to 7000. A marker can write up to three entries past i at once. Input
        ' that drives i past 7000 raises IndexOutOfRangeException before the output file is
        ' opened, so nothing is written.
        Dim Lenline(7000) As Integer
        ' polyline starts False, so text before the first marker is added to one growing entry.
        Dim polyline As Boolean = False
        ' ISO-8859-1 is a single-byte encoding in which every byte value is a character, so
        ' decoding the input never fails on unusual bytes.
        inpString = My.Computer.FileSystem.ReadAllText(InputFileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
        'inserisce le variabili della linea contenuta in una sola riga
        While ns <= Len(inpString)
            ' Takes one character at position ns. Every branch below moves ns forward: by 3 for
            ' the marker and by 1 otherwise.
            tempinput = Mid(inpString, ns, 1)
            ' The marker text comes from the language dictionary, but tempinput holds a single
            ' character, so it can only match when that entry is exactly one character long. The
            ' ns < Len - 1 test needs two more characters after the marker. A marker in the last
            ' two positions is handled as ordinary text.
            If (tempinput = lang3dm.Language.GetFromDictionary("SeismicSheet", "SeismicSheet_Msg001")) And (ns < Len(inpString) - 1) Then
                ' Because And does not short-circuit, both the dictionary lookup and the length
                ' test run on every pass. Example: for the five characters marker, p, q, r, s, the
                ' marker is at ns = 1 and 1 < 4, so entries 0 to 2 become 1, i becomes 3 and ns
                ' becomes 4. Then r and s each take one entry, so i ends at 5 and the file holds 5
                ' followed by 1, 1, 1, 1, 1, 0.
                polyline = True
                ' The segment in progress is closed only if it has characters. A marker at the
                ' start of the text, or right after a polyline character or a "$" that left an
                ' empty entry, therefore adds no 0-length entry.
                If Lenline(i) > 0 Then
                    i = i + 1
                End If
                ' The marker and the two characters after it are recorded as three entries of
                ' length 1, and i then points at a new empty entry. Example: with i = 0 and
                ' Lenline(0) = 2, i first moves to 1, Lenline(1) to Lenline(3) become 1, and i
                ' ends at 4 with Lenline(4) = 0.
                Lenline(i) = 1
                Lenline(i + 1) = 1
                Lenline(i + 2) = 1
                i = i + 3
                Lenline(i) = 0
                ' Skips the marker and the two characters counted with it. ns was at most Len - 2,
                ' so it is now at most Len + 1 and the loop ends cleanly.
                ns = ns + 3
            ElseIf (tempinput = "$") And ns < Len(inpString) - 1 Then
                ' "$" turns polyline mode off and is added to no entry. Like the marker, it is
                ' recognised only before the last two characters; in those positions it is counted
                ' as text.
                polyline = False
                ' This branch leaves i and Lenline unchanged, so the entry that is open when "$"
                ' appears continues with the plain text after it. Example: for a, $, b, c, d, e
                ' with no marker, "$" at position 2 is dropped and Lenline(0) reaches 5, so the
                ' file holds 0 and then 5.
                ns = ns + 1
            ElseIf polyline Then
                ' In polyline mode each character becomes its own entry of length 1, and a new
                ' empty entry is opened after it. If the text ends in this mode, the last length
                ' written is 0.
                Lenline(i) = 1
                ' Each polyline character uses one slot, so a polyline run of n characters moves i
                ' forward by n. All of these runs together must stay within the 7001 slots.
                i = i + 1
                Lenline(i) = 0
                ns = ns + 1
            Else
                ' Outside polyline mode every character, line breaks included, lengthens the
                ' current entry.
                Lenline(i) = Lenline(i) + 1
                ns = ns + 1
            End If
        End While
        ' Uses the fixed file number 1, which must not already be open through FileOpen elsewhere
        ' in the program when this runs.
        FileOpen(1, SegLenFileName, OpenMode.Binary)
        ' The header is the last index i, not the number of entries, so the file then holds i + 1
        ' lengths. FilePut in Binary mode writes each Integer as 4 bytes. For empty input the loop
        ' never runs, and the file holds 0 followed by a single length of 0.
        FilePut(1, i)
        ' Writes entries 0 through i in order, including a trailing 0 when the text ended in
        ' polyline mode.
        For nr = 0 To i
            ' Reading the file back takes the header plus one as the number of lengths that
            ' follow.
            FilePut(1, Lenline(nr))
        Next
        ' FileClose with no argument closes every file opened with FileOpen, not only file number
        ' 1.
        FileClose()
    End Sub

End Class

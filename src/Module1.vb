''' <summary>
''' Maps a datum index from 0 to 109 onto two parallel tables: one of WKT GEOGCS definitions and one
''' of display labels. It also keeps the serial port and options settings in a fixed shared
''' application data folder. Get_GPS_Datum_Num_From_Text_box turns the leading number of a text
''' entry into that index, falling back to 100, which is the WGS 1984 slot in both tables, so its
''' result can go straight to GetDatumProjection or GetDatumName. Read_Last_Serial_Port reads a
''' comma-separated file from the same folder that Write_Options_File writes into, ticks each
''' matching entry in Com_Port_Dialog's port list, and leaves the choice in the shared field
''' port2use. That list must already hold its items before the call, since a field is only matched
''' against entries already present.
''' </summary>
Module Module1

    ''' <summary>
    ''' Shared port name for the rest of the program. Read_Last_Serial_Port sets it to the last
    ''' matching field it reads, or to "COM0" when nothing matched. It stays Nothing until that
    ''' method has run.
    ''' </summary>
    Public port2use As String


    ''' <summary>
    ''' Returns the WKT text for a datum index, or the string "-1". That string comes back both for
    ''' indices outside 0 to 109 and for the slots that hold "-1" (29, 96 and 106 to 109), so a
    ''' caller cannot tell an undefined slot from a bad index. With no declared return type, the
    ''' String comes back as Object. Index n here pairs with index n in GetDatumName, and the
    ''' wording of the names differs at several slots, so only the position links the two tables.
    ''' </summary>
    Function GetDatumProjection(ByVal DatumNum As Integer)

        ' The whole table is rebuilt on every call. Dim output(109) gives bounds 0 to 109, which
        ' is 110 slots and matches the range test at the end.
        Dim output(109) As String

        'This is a very complete reference for complete projections

        output(0) = "GEOGCS[""GCS_Adindan"",DATUM[""D_Adindan"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Every entry has one WKT shape: a GEOGCS name, a DATUM holding a SPHEROID with the
        ' semi-major axis in metres and the inverse flattening, a Greenwich PRIMEM at 0.0, and a
        ' Degree UNIT given as its size in radians. Entries on the same ellipsoid repeat the same
        ' pair of numbers; for example, Clarke_1880 is 6378249.145 and 293.465 in slots 0, 4 and
        ' 5.
        output(1) = "GEOGCS[""GCS_Afgooye"",DATUM[""D_Afgooye"",SPHEROID[""Krassovsky_1940"",6378245,298.3]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(2) = "GEOGCS[""GCS_Ain_el_Abd_1970"",DATUM[""D_Ain_el_Abd_1970"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(3) = "GEOGCS[""GCS_Anna_1_Astro_1965"",DATUM[""D_Anna_1_Astro_1965"",SPHEROID[""Australian_National"",6378160,298.25]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(4) = "GEOGCS[""GCS_Arc_1950"",DATUM[""D_Arc_1950"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(5) = "GEOGCS[""GCS_Arc_1960"",DATUM[""D_Arc_1960"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(6) = "GEOGCS[""GCS_Ascension_Island_1958"",DATUM[""D_Ascension_Island_1958"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(7) = "GEOGCS[""GCS_Astro_Beacon_E"",DATUM[""D_Astro_Beacon_E"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(8) = "GEOGCS[""GCS_Australian_Geodetic_1966"",DATUM[""D_Australian_Geodetic_1966"",SPHEROID[""Australian_National"",6378160,298.25]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(9) = "GEOGCS[""GCS_Australian_Geodetic_1984"",DATUM[""D_Australian_Geodetic_1984"",SPHEROID[""Australian_National"",6378160,298.25]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(10) = "GEOGCS[""GCS_Astro_DOS_71/4"",DATUM[""D_Astro_DOS_71/4"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(11) = "GEOGCS[""GCS_Astronomical_Station_1952"",DATUM[""D_Astronomical_Station_1952"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(12) = "GEOGCS[""GCS_Astro_Tern_Island"",DATUM[""D_Astro_Tern_Island"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(13) = "GEOGCS[""GCS_Bellevue_(IGN)"",DATUM[""D_Bellevue_(IGN)"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(14) = "GEOGCS[""GCS_Bermuda_1957"",DATUM[""D_Bermuda_1957"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(15) = "GEOGCS[""GCS_Bogota_Observatory"",DATUM[""D_Bogota_Observatory"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(16) = "GEOGCS[""GCS_Campo_Inchauspe"",DATUM[""D_Campo_Inchauspe"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(17) = "GEOGCS[""GCS_Canton_Astro_1966"",DATUM[""D_Canton_Astro_1966"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(18) = "GEOGCS[""GCS_Cape_Canaveral"",DATUM[""D_Cape_Canaveral"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(19) = "GEOGCS[""GCS_Cape"",DATUM[""D_Cape"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(20) = "GEOGCS[""GCS_Carthage"",DATUM[""D_Carthage"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(21) = "GEOGCS[""GCS_Chatham_Island_Astro_1971"",DATUM[""D_Chatham_Island_Astro_1971"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(22) = "GEOGCS[""GCS_Chua_Astro"",DATUM[""D_Chua_Astro"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(23) = "GEOGCS[""GCS_Corrego_Alegre"",DATUM[""D_Corrego_Alegre"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(24) = "GEOGCS[""GCS_Djakarta_(Batavia)"",DATUM[""D_Djakarta_(Batavia)"",SPHEROID[""Bessel_1841"",6377397.155,299.1528128]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(25) = "GEOGCS[""GCS_DOS_1968"",DATUM[""D_DOS_1968"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(26) = "GEOGCS[""GCS_Easter_Island_1967"",DATUM[""D_Easter_Island_1967"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(27) = "GEOGCS[""GCS_European_1950"",DATUM[""D_European_1950"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(28) = "GEOGCS[""GCS_European_1979"",DATUM[""D_European_1979"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slot 29 has no definition. GetDatumName gives it a label, yet this call returns "-1" for
        ' it exactly as it does for an out-of-range index.
        output(29) = "-1"
        ' The WKT name in slot 30 does not read like the label at slot 30 in GetDatumName; the
        ' pairing is by position, not by text.
        output(30) = "GEOGCS[""GCS_Gan_1970"",DATUM[""D_Gan_1970"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(31) = "GEOGCS[""GCS_Geodetic_Datum_1949"",DATUM[""D_Geodetic_Datum_1949"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(32) = "GEOGCS[""GCS_Ordnance_Survey_Great_Britain_1936"",DATUM[""D_Ordnance_Survey_Great_Britain_1936"",SPHEROID[""Airy_1830"",6377563.396,299.3249646]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(33) = "GEOGCS[""GCS_Guam_1963"",DATUM[""D_Guam_1963"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(34) = "GEOGCS[""GCS_GUX_1_Astro"",DATUM[""D_GUX_1_Astro"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(35) = "GEOGCS[""GCS_Hjorsey_1955"",DATUM[""D_Hjorsey_1955"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(36) = "GEOGCS[""GCS_Hong_Kong_1963"",DATUM[""D_Hong_Kong_1963"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slots 37 and 38 share the Everest_(India_1830) spheroid and differ only in the datum
        ' name. GetDatumName separates them by region instead.
        output(37) = "GEOGCS[""GCS_Indian"",DATUM[""D_Indian"",SPHEROID[""Everest_(India_1830)"",6377276.345,300.8017]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(38) = "GEOGCS[""GCS_Indian_1954"",DATUM[""D_Indian_1954"",SPHEROID[""Everest_(India_1830)"",6377276.345,300.8017]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Modified_Airy keeps Airy_1830's inverse flattening of 299.3249646 but has a different
        ' axis (6377340.189 against 6377563.396 in slot 32). A matching flattening therefore does
        ' not mean the same spheroid.
        output(39) = "GEOGCS[""GCS_Ireland_1965"",DATUM[""D_Ireland_1965"",SPHEROID[""Modified_Airy"",6377340.189,299.3249646]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(40) = "GEOGCS[""GCS_ISTS_073_Astro_1969"",DATUM[""D_ISTS_073_Astro_1969"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(41) = "GEOGCS[""GCS_Johnston_Island_1961"",DATUM[""D_Johnston_Island_1961"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(42) = "GEOGCS[""GCS_Kandawala"",DATUM[""D_Kandawala"",SPHEROID[""Everest_(India_1830)"",6377276.345,300.8017]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(43) = "GEOGCS[""GCS_Kerguelen_Island_1949"",DATUM[""D_Kerguelen_Island_1949"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(44) = "GEOGCS[""GCS_Kertau_1948"",DATUM[""D_Kertau_1948"",SPHEROID[""Everest_(Malay_&_Sing)"",6377304.063,300.8017]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(45) = "GEOGCS[""GCS_L._C._5_Astro_1961"",DATUM[""D_L._C._5_Astro_1961"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(46) = "GEOGCS[""GCS_Liberia_1964"",DATUM[""D_Liberia_1964"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(47) = "GEOGCS[""GCS_Luzon"",DATUM[""D_Luzon"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slots 47 and 48 hold identical text, so choosing between the two regions GetDatumName
        ' lists for them does not change the definition returned.
        output(48) = "GEOGCS[""GCS_Luzon"",DATUM[""D_Luzon"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(49) = "GEOGCS[""GCS_Mahe_1971"",DATUM[""D_Mahe_1971"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(50) = "GEOGCS[""GCS_Selvagem_Grande_1938"",DATUM[""D_Selvagem_Grande_1938"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(51) = "GEOGCS[""GCS_Massawa"",DATUM[""D_Massawa"",SPHEROID[""Bessel_1841"",6377397.155,299.1528128]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(52) = "GEOGCS[""GCS_Merchich"",DATUM[""D_Merchich"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(53) = "GEOGCS[""GCS_Midway_Astro_1961"",DATUM[""D_Midway_Astro_1961"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(54) = "GEOGCS[""GCS_Minna"",DATUM[""D_Minna"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slots 55 through 65, eleven in all, return the same North American 1927 string.
        ' GetDatumName gives each a different region, so the regional choice only affects the
        ' label.
        output(55) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(56) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(57) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(58) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(59) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(60) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(61) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(62) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(63) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(64) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(65) = "GEOGCS[""GCS_North_American_1927"",DATUM[""D_North_American_1927"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slot 66 is the only GRS_80 entry. It shares the 6378137 axis with WGS_84 in slot 100,
        ' and the inverse flattenings 298.257222101 and 298.257223563 first differ at the sixth
        ' decimal place.
        output(66) = "GEOGCS[""GCS_North_American_1983"",DATUM[""D_North_American_1983"",SPHEROID[""GRS_80"",6378137,298.257222101]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(67) = "GEOGCS[""GCS_Naparima_BWI"",DATUM[""D_Naparima_BWI"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slots 68 to 70 repeat one Nahrwan string for three regions.
        output(68) = "GEOGCS[""GCS_Nahrwan"",DATUM[""D_Nahrwan"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(69) = "GEOGCS[""GCS_Nahrwan"",DATUM[""D_Nahrwan"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(70) = "GEOGCS[""GCS_Nahrwan"",DATUM[""D_Nahrwan"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(71) = "GEOGCS[""GCS_Observatorio_Meteorologico_1939"",DATUM[""D_Observatorio_Meteorologico_1939"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(72) = "GEOGCS[""GCS_Old_Egyptian_1907"",DATUM[""D_Old_Egyptian_1907"",SPHEROID[""Helmert_1906"",6378200,298.3]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(73) = "GEOGCS[""GCS_Old_Hawaiian"",DATUM[""D_Old_Hawaiian"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(74) = "GEOGCS[""GCS_Oman"",DATUM[""D_Oman"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(75) = "GEOGCS[""GCS_Pico_de_las_Nieves"",DATUM[""D_Pico_de_las_Nieves"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(76) = "GEOGCS[""GCS_Pitcairn_Astro_1967"",DATUM[""D_Pitcairn_Astro_1967"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(77) = "GEOGCS[""GCS_Puerto_Rico"",DATUM[""D_Puerto_Rico"",SPHEROID[""Clarke_1866"",6378206.4,294.9786982]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(78) = "GEOGCS[""GCS_Qatar_National"",DATUM[""D_Qatar_National"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(79) = "GEOGCS[""GCS_Qornoq"",DATUM[""D_Qornoq"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(80) = "GEOGCS[""GCS_Reunion"",DATUM[""D_Reunion"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(81) = "GEOGCS[""GCS_Rome_1940"",DATUM[""D_Rome_1940"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(82) = "GEOGCS[""GCS_RT_90"",DATUM[""D_RT_90"",SPHEROID[""Bessel_1841"",6377397.155,299.1528128]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(83) = "GEOGCS[""GCS_Provisional_South_American_1956"",DATUM[""D_Provisional_South_American_1956"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(84) = "GEOGCS[""GCS_South_American_1969"",DATUM[""D_South_American_1969"",SPHEROID[""South_American_1969"",6378160,298.25]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(85) = "GEOGCS[""GCS_South_Asia"",DATUM[""D_South_Asia"",SPHEROID[""Modified_Fischer_1960"",6378155,298.3]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(86) = "GEOGCS[""GCS_Provisional_South_Chilean_1963"",DATUM[""D_Provisional_South_Chilean_1963"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(87) = "GEOGCS[""GCS_Santo_(DOS)_1965"",DATUM[""D_Santo_(DOS)_1965"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(88) = "GEOGCS[""GCS_Sao_Braz"",DATUM[""D_Sao_Braz"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(89) = "GEOGCS[""GCS_Sapper_Hill_1943"",DATUM[""D_Sapper_Hill_1943"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Bessel_1841_(Namibia) keeps the 299.1528128 inverse flattening of Bessel_1841 but uses
        ' the axis 6377483.865 instead of 6377397.155.
        output(90) = "GEOGCS[""GCS_Schwarzeck"",DATUM[""D_Schwarzeck"",SPHEROID[""Bessel_1841_(Namibia)"",6377483.865,299.1528128]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(91) = "GEOGCS[""GCS_Porto_Santo_1936"",DATUM[""D_Porto_Santo_1936"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(92) = "GEOGCS[""GCS_Graciosa_Base_SW_1948"",DATUM[""D_Graciosa_Base_SW_1948"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(93) = "GEOGCS[""GCS_Timbalai_1948"",DATUM[""D_Timbalai_1948"",SPHEROID[""Everest_(Sabah_Sarawak)"",6377298.556,300.8017]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(94) = "GEOGCS[""GCS_Tokyo"",DATUM[""D_Tokyo"",SPHEROID[""Bessel_1841"",6377397.155,299.1528128]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(95) = "GEOGCS[""GCS_Tristan_Astro_1968"",DATUM[""D_Tristan_Astro_1968"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slot 96 holds "-1", and its label in GetDatumName is "NA", so this index has neither a
        ' definition nor a named datum.
        output(96) = "-1"
        output(97) = "GEOGCS[""GCS_Viti_Levu_1916"",DATUM[""D_Viti_Levu_1916"",SPHEROID[""Clarke_1880"",6378249.145,293.465]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(98) = "GEOGCS[""GCS_Wake-Eniwetok_1960"",DATUM[""D_Wake-Eniwetok_1960"",SPHEROID[""Hough_1960"",6378270,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(99) = "GEOGCS[""GCS_WGS_1972"",DATUM[""D_WGS_1972"",SPHEROID[""WGS_72"",6378135,298.26]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slot 100 is the fallback that Get_GPS_Datum_Num_From_Text_box returns for empty or
        ' out-of-range text, so that input resolves here to WGS 1984.
        output(100) = "GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_84"",6378137,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(101) = "GEOGCS[""GCS_Zanderij"",DATUM[""D_Zanderij"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(102) = "GEOGCS[""GCS_Switzerland"",DATUM[""D_Switzerland"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(103) = "GEOGCS[""GCS_Hu-Tzu-Shan"",DATUM[""D_Hu-Tzu-Shan"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(104) = "GEOGCS[""GCS_Indonesian_1974"",DATUM[""D_Indonesian_1974"",SPHEROID[""Indonesian_1974"",6378160,298.247]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        output(105) = "GEOGCS[""GCS_Austria"",DATUM[""D_Austria"",SPHEROID[""International_1924"",6378388,297]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]"
        ' Slots 106 to 109 have labels in GetDatumName but return "-1" here, the same as an index
        ' outside the table.
        output(106) = "-1"
        output(107) = "-1"
        output(108) = "-1"
        output(109) = "-1"
        'Potsdam and Taiwan deserve sub projections Longitude 
        'GDA and Dutch need Zone Number
        'GDA ZoneNumber <> 0 - GDA Eastings Datum. -1 - no GDA Eastings and -0- GDA Northings Datum

        If DatumNum >= 0 And DatumNum <= 109 Then Return output(DatumNum) Else Return "-1"

    End Function


    ''' <summary>
    ''' Returns the label shown for a datum index, or "-1" outside 0 to 109, as Object because no
    ''' return type is declared. Every slot in range holds a non-empty label, so unlike
    ''' GetDatumProjection an in-range index never yields "-1" here.
    ''' </summary>
    Function GetDatumName(ByVal DatumNum As Integer)

        ' Same 110-slot layout as GetDatumProjection, rebuilt on each call.
        Dim output(109) As String

        ' Labels 0 to 8 separate the name from the region with a hyphen, while the later labels
        ' with a region use an en dash. Code that splits a label into name and region has to
        ' accept both characters.
        output(0) = "ADINDAN-Ethiopia, Mali, Senegal, Sudan"
        output(1) = "AFGOOYE-Somalia"
        output(2) = "AIN EL ABD 1970-Bahrain Island, Saudi Arabia"
        output(3) = "ANNA 1 ASTRO 1965-Cocos Island"
        output(4) = "ARC 1950-Botswana, Lesotho, Malawi, Swaziland, Zaire, Zambia, Zimbabwe"
        output(5) = "ARC 1960-Kenya, Tanzania"
        output(6) = "ASCENSION ISLAND 1958-Ascension Island"
        output(7) = "ASTRO BEACON E-Iwo Jima Island"
        output(8) = "AUSTRALIAN GEODETIC 1966-Australia, Tasmania Island"
        output(9) = "AUSTRALIAN GEODETIC 1984–Australia, Tasmania Island"
        output(10) = "ASTRO DOS 71/4–St. Helena Island"
        output(11) = "ASTRONOMIC STATION 1952–Marcus Island"
        output(12) = "ASTRO B4 SOROL ATOLL–Tern Island"
        output(13) = "BELLEVUE (IGN)–Efate and Erromango Islands"
        output(14) = "BERMUDA 1957–Bermuda Islands"
        output(15) = "BOGOTA OBSERVATORY–Colombia"
        output(16) = "CAMPO INCHAUSPE–Argentina"
        output(17) = "CANTON ASTRO 1966–Phoenix Islands"
        output(18) = "CAPE CANAVERAL–Florida, Bahama Islands"
        output(19) = "CAPE–South Africa"
        output(20) = "CARTHAGE–Tunisia"
        output(21) = "CHATHAM 1971–Chatham Island (New Zealand)"
        output(22) = "CHUA ASTRO–Paraguay"
        output(23) = "CORREGO ALEGRE–Brazil"
        output(24) = "DJAKARTA (BATAVIA)–Sumatra Island (Indonesia)"
        output(25) = "DOS 1968–Gizo Island (New Georgia Islands)"
        output(26) = "EASTER ISLAND 1967–Easter Island"
        output(27) = "EUROPEAN 1950–Austria, Belgium, Denmark, Finland, France, Germany, Gibraltar, Greece,Italy, Luxembourg, Netherlands, Norway, Portugal, Spain, Sweden, Switzerland"
        output(28) = "EUROPEAN 1979–Austria, Finland, Netherlands, Norway, Spain, Sweden, Switzerland"
        ' Slot 29 has a label but no WKT in GetDatumProjection, which returns "-1" for it.
        output(29) = "FINLAND HAYFORD 1910–Finland"
        output(30) = "GANDAJIKA BASE–Republic of Maldives"
        output(31) = "GEODETIC DATUM 1949–New Zealand"
        output(32) = "ORDNANCE SURVEY OF GREAT BRITAIN 1936–England, Isle of Man, Scotland, Shetland Islands, Wales"
        output(33) = "GUAM 1963–Guam Island"
        output(34) = "GUX 1 ASTRO–Guadalcanal Island"
        output(35) = "HJORSEY 1955–Iceland"
        output(36) = "HONG KONG 1963–Hong Kong"
        output(37) = "INDIAN–Bangladesh, India, Nepal"
        ' Slots 37 and 38 share the name INDIAN and differ only by region, while
        ' GetDatumProjection gives them different WKT datum names.
        output(38) = "INDIAN–Thailand, Vietnam"
        output(39) = "IRELAND 1965–Ireland"
        output(40) = "ISTS O73 ASTRO 1969–Diego Garcia"
        output(41) = "JOHNSTON ISLAND 1961–Johnston Island"
        output(42) = "KANDAWALA–Sri Lanka"
        output(43) = "KERGUELEN ISLAND–Kerguelen Island"
        output(44) = "KERTAU 1948–West Malaysia, Singapore"
        output(45) = "L.C. 5 ASTRO–Cayman Brac Island"
        output(46) = "LIBERIA 1964–Liberia"
        output(47) = "LUZON–Mindanao Island"
        output(48) = "LUZON–Phillippines (excluding Mindanao Island)"
        output(49) = "MAHE 1971–Mahe Island"
        output(50) = "MARCO ASTRO–Salvage Islands"
        output(51) = "MASSAWA–Eritrea (Ethiopia)"
        output(52) = "MERCHICH–Morocco"
        output(53) = "MIDWAY ASTRO 1961–Midway Island"
        output(54) = "MINNA–Nigeria"
        ' Slots 55 to 65 are regional variants of one datum, and all of them map to the same WKT
        ' string in GetDatumProjection.
        output(55) = "NORTH AMERICAN 1927–Alaska"
        output(56) = "NORTH AMERICAN 1927–Bahamas (excluding San Salvador Island)"
        output(57) = "NORTH AMERICAN 1927–Central America (Belize, Costa Rica, El Salvador, Guatemala, Honduras, Nicaragua)"
        output(58) = "NORTH AMERICAN 1927–Canal Zone"
        output(59) = "NORTH AMERICAN 1927–Canada (including Newfoundland Island)"
        output(60) = "NORTH AMERICAN 1927–Caribbean (Barbados, Caicos Islands, Cuba, Dominican Republic, Grand Cayman, Jamaica, Leeward Islands, Turks Islands)"
        output(61) = "NORTH AMERICAN 1927–Mean Value (CONUS)"
        output(62) = "NORTH AMERICAN 1927–Cuba"
        output(63) = "NORTH AMERICAN 1927–Greenland (Hayes Peninsula)"
        output(64) = "NORTH AMERICAN 1927–Mexico"
        output(65) = "NORTH AMERICAN 1927–San Salvador Island"
        output(66) = "NORTH AMERICAN 1983–Alaska, Canada, Central America, CONUS, Mexico"
        output(67) = "NAPARIMA, BWI–Trinidad and Tobago"
        output(68) = "NAHRWAN–Masirah Island (Oman)"
        output(69) = "NAHRWAN–Saudi Arabia"
        output(70) = "NAHRWAN–United Arab Emirates"
        output(71) = "OBSERVATORIO 1966–Corvo and Flores Islands (Azores)"
        output(72) = "OLD EGYPTIAN–Egypt"
        output(73) = "OLD HAWAIIAN–Mean Value"
        output(74) = "OMAN–Oman"
        output(75) = "PICO DE LAS NIEVES–Canary Islands"
        output(76) = "PITCAIRN ASTRO 1967–Pitcairn Island"
        output(77) = "PUERTO RICO–Puerto Rico, Virgin Islands"
        output(78) = "QATAR NATIONAL–Qatar"
        output(79) = "QORNOQ–South Greenland"
        output(80) = "REUNION–Mascarene Island"
        output(81) = "ROME 1940–Sardinia Island"
        output(82) = "RT 90–Sweden"
        output(83) = "PROVISIONAL SOUTH AMERICAN 1956–Bolivia, Chile, Colombia, Ecuador, Guyana, Peru, Venezuela"
        output(84) = "SOUTH AMERICAN 1969–Argentina, Bolivia, Brazil, Chile, Colombia, Ecuador, Guyana, Paraguay, Peru, Venezuela, Trinidad and Tobago"
        output(85) = "SOUTH ASIA–Singapore"
        output(86) = "PROVISIONAL SOUTH CHILEAN 1963–South Chile"
        output(87) = "SANTO (DOS)–Espirito Santo Island"
        output(88) = "SAO BRAZ–Sao Miguel, Santa Maria Islands (Azores)"
        output(89) = "SAPPER HILL 1943–East Falkland Island"
        output(90) = "SCHWARZECK–Namibia"
        output(91) = "SOUTHEAST BASE–Porto Santo and Madeira Islands"
        output(92) = "SOUTHWEST BASE–Faial, Graciosa, Pico, Sao Jorge, and Terceira Islands (Azores)"
        output(93) = "TIMBALAI 1948–Brunei and East Malaysia (Sarawak and Sabah)"
        output(94) = "TOKYO–Japan, Korea, Okinawa"
        output(95) = "TRISTAN ASTRO 1968–Tristan da Cunha"
        ' "NA" at slot 96 pairs with "-1" in GetDatumProjection.
        output(96) = "NA"
        output(97) = "VITI LEVU 1916–Viti Levu Island (Fiji Islands)"
        ' This label has a hyphen inside the datum name and an en dash before the region, so
        ' splitting on the hyphen would cut the name after WAKE.
        output(98) = "WAKE-ENIWETOK 1960–Marshall Islands"
        ' Slots 99, 100, 102 to 106 and 109 carry only a name, with no region part after a dash.
        output(99) = "WORLD GEODETIC SYSTEM 1972"
        output(100) = "WORLD GEODETIC SYSTEM 1984"
        output(101) = "ZANDERIJ–Surinam"
        output(102) = "Switzerland"
        output(103) = "Hu-Tzu-Shan"
        output(104) = "Indonesia 74"
        output(105) = "Austria"
        ' Slots 106 to 109 are labelled, but GetDatumProjection returns "-1" for each of them.
        output(106) = "Potsdam"
        output(107) = "Taiwan–modified Hu-Tzu-Shan"
        output(108) = "GDA–Geocentric Datum of Australia"
        output(109) = "Dutch"

        ' Out-of-range input such as 110 or -1 gives "-1", the same marker GetDatumProjection
        ' uses, so both results can be tested the same way.
        If DatumNum >= 0 And DatumNum <= 109 Then Return output(DatumNum) Else Return "-1"

    End Function

    ''' <summary>
    ''' Every field of every line in the port file that equals an item in
    ''' Com_Port_Dialog.Com_Port_922 is checked there and copied to port2use. With several matches,
    ''' all of them end up checked and the last one read wins. With no file or no match, port2use
    ''' becomes "COM0". The return value is always 0, boxed as Object; the outcome lives in port2use
    ''' and in the dialog.
    ''' </summary>
    Function Read_Last_Serial_Port()
        ' Full path of the port file in the fixed shared folder. This is the folder
        ' Write_Options_File writes into, so a file named serial_port.txt written through it is
        ' the one read here.
        Dim fileOne As String
        ' Records whether any field in any line matched, across the whole loop and not just the
        ' current line.
        Dim port_found As Boolean
        ' Starts as False so that a missing file, an empty file, or a file with no matching field
        ' all end in the "COM0" branch below.
        port_found = False

        'This function attempts to set the last serial port selected as the default value
        'the program ALWAYS starts with COM1 or COM7 or whatever is set in the ElteFen Serial 
        'port dialog. This is a shortcut for the first time in operation. If the user is switching
        'the serial port a lot, this saves some time later.

        fileOne = "c:\Documents and Settings\All Users\Application Data\ElteFen 922\serial_port.txt"

        'check if file exists
        If My.Computer.FileSystem.FileExists(fileOne) Then
            'Open File
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileOne)
                ' Delimited mode with a comma delimiter, so a line reading COM3,COM4 yields two
                ' fields, and each is tested against the list.
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")
                ' Loop through the fields in the file.
                ' If any lines are corrupt, report an error and continue parsing. 

                While Not MyReader.EndOfData

                    ' The Try sits inside the loop, so a malformed line is reported and skipped
                    ' while the remaining lines are still read.
                    Try
                        Dim currentRow As String()

                        ' Read in the fields for the current record. 
                        currentRow = MyReader.ReadFields()
                        Dim currentField As String

                        ' Each field is tested on its own, so several ports on one line can all be
                        ' checked.
                        For Each currentField In currentRow
                            ' Contains compares the items with Equals, so a field matches only if
                            ' it equals an item exactly, including letter case; com3 does not
                            ' match COM3. TextFieldParser trims surrounding spaces by default, so
                            ' a padded COM3 still matches.
                            If Com_Port_Dialog.Com_Port_922.Items.Contains(currentField) Then
                                ' IndexOf finds the first item equal to the field. SetItemChecked
                                ' sets only that item and leaves any other already checked item
                                ' checked.
                                Com_Port_Dialog.Com_Port_922.SetItemChecked(Com_Port_Dialog.Com_Port_922.Items.IndexOf(currentField), True)
                                ' Later matches overwrite earlier ones. For a file holding
                                ' COM3,COM5 with both listed, port2use ends as COM5 while both
                                ' items stay checked.
                                port2use = currentField
                                port_found = True
                            End If
                        Next
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        ' The message box blocks until it is dismissed, and then the loop
                        ' continues with the next line.
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End Using

        End If
        ' This branch is also reached for a missing file, since the whole read above is skipped
        ' when the file does not exist.
        If port_found = False Then
            ' Here the dialog list is not touched, and port2use is set to "COM0" rather than
            ' keeping any earlier value.
            port2use = "COM0"

        End If

        ' The 0 is fixed and reports nothing; callers learn the result from port2use.
        Return (0)

    End Function

    ''' <summary>
    ''' Reads the datum index from text whose first space-separated token is the number. Returns 0
    ''' to 109, or 100 for an empty or out-of-range first token. No return type is declared, so the
    ''' Integer comes back as Object.
    ''' </summary>
    Function Get_GPS_Datum_Num_From_Text_box(ByVal text_string As String)
        Dim datum_tokens() As String

        ' Split breaks the text at every single space, so text starting with "27 EUROPEAN 1950"
        ' gives "27" as the first token. Two spaces in a row produce an empty token between them.
        datum_tokens = Split(text_string, " ")

        If datum_tokens.Length > 0 Then
            ' A leading space leaves the first token empty, so " 5 WGS" gives 100, not 5.
            If datum_tokens(0).Length > 0 Then
                ' Only 0 to 109 pass, the entries of both datum tables.
                ' CInt throws InvalidCastException for a non-numeric first token
                ' such as "WGS", and OverflowException past the Integer range. Neither is caught
                ' here. A fractional token is rounded, so "2.5" gives 2 and "3.6" gives 4.
                If CInt(datum_tokens(0)) >= 0 And CInt(datum_tokens(0)) < 110 Then
                    ' Comes back as Object holding an Integer; for example, a first token of 42
                    ' gives 42, the Kerguelen slot in both tables.
                    Return (CInt(datum_tokens(0)))
                Else
                    ' A first token of 110 or -3 lands here, and 100 is the WGS 1984 slot in both
                    ' GetDatumProjection and GetDatumName.
                    Return (100)
                End If
            Else
                ' Reached when the text begins with a space or is empty.
                Return (100)
            End If
        Else
            Return (100)
        End If
    End Function

    ''' <summary>
    ''' Writes an options file of the settings dialogs into the application data folder that Form1
    ''' reads it from, creating the folder when it is missing.
    ''' </summary>
    Sub Write_Options_File(ByVal File_Name As String, ByVal Options As String)
        ' The folder is checked before writing because WriteAllText does not create missing
        ' folders and would throw. CreateDirectory also creates any missing parent folders on the
        ' way.
        If Not My.Computer.FileSystem.DirectoryExists("c:\Documents and Settings\All Users\Application Data\ElteFen 922") Then
            My.Computer.FileSystem.CreateDirectory("c:\Documents and Settings\All Users\Application Data\ElteFen 922")
        End If

        ' Append is False, so an existing file of the same name is replaced whole rather than
        ' extended. The folder literal already ends with a backslash, so a bare name such as
        ' serial_port.txt lands directly in the folder that Read_Last_Serial_Port reads from.
        My.Computer.FileSystem.WriteAllText("c:\Documents and Settings\All Users\Application Data\ElteFen 922\" + File_Name, Options, False)
    End Sub
End Module

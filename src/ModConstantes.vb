Namespace BraviZa
''' <summary>
''' Constantes y tablas del programa: la versión, los colores de los botones de fuente, la pausa,
''' y las tablas de los mensajes AIS (TXT_MSG_…: una etiqueta por campo; POS_MSG_…: el ancho de
''' cada campo en bits, como texto, en el orden en que lo lee su decodificador).
''' </summary>
Public Module ModConstantes

    ''' <summary>
    ''' Versión del programa, como texto numérico con puntos (modUpdateApps la separa y convierte).
    ''' </summary>
    Public Const CTE_VERSION As String = "2.3.0"

    ''' <summary>
    ''' Pausa del procesado: mientras vale True, el bucle de Form1 no saca tramas de la cola.
    ''' </summary>
    Public mvarPausa As Boolean = False

    ''' <summary>
    ''' Color de un botón de fuente abierto (CLOSE) y cerrado (OPEN).
    ''' </summary>
    Public ReadOnly COLOR_TELSAREX_NARANJA As Color = Color.FromArgb(255, 243, 146, 0)
    ''' <summary>
    ''' Both colours are built from alpha, red, green and blue; an alpha of 255 makes them fully
    ''' opaque. The orange (243, 146, 0) and this pale blue (214, 231, 245) are far apart, so a
    ''' button's two states are easy to tell apart. As ReadOnly fields they are set once, when the
    ''' module initializes, and cannot be reassigned.
    ''' </summary>
    Public ReadOnly COLOR_AZUL_TELSAREX_CLARO As Color = Color.FromArgb(255, 214, 231, 245)

    ''' <summary>
    ''' Activa el decodificador de DAC 11 / FI 11.
    ''' </summary>
    Public Const CTE_PROCESAR_PRUEBA1111 As Boolean = True

    ''' <summary>
    ''' True abre una ventana de detalle nueva por trama en lugar de reutilizar la abierta.
    ''' </summary>
    Public mvarNuevaVentana As Boolean = False

    ''' <summary>
    ''' Texto de las tablas decodificadas en modo silencioso (informe y errores).
    ''' </summary>
    Public mvarTextoCompletoProcesado As String = ""

    ' NMEA sentence rows: entry 0 is dropped, 1 holds the frame's UTC date, 2 the sentence, 3-9 the seven comma fields of !AIVDM
    Public TEXTOS_NMEA_SENTENCE() As String = {"Local date", "UTC date", "NMEA sentence",
                                               "Sentence ID", "Fragment count", "Fragment number",
                                               "Sequential message ID", "Radio channel", "Payload",
                                               "Fill bits and checksum"}

    ' MSG 6 DAC 1 FI 60 OCEAN (168 bits for SID 0/1: 96-bit header with SID, 72 data bits shown as CHAR, HEX, DEC; SID 255 adds nPart 8 and packet id 16 before the data)
    Public TXT_MSG_06_MSM_1_60() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number",
                                              "Destination ID (MMSI)", "Retransmit flag", "Spare",
                                              "Designated area code (DAC)", "Function identifier (FI)", "Service identifier (SID)",
                                              "Application data", "Application data", "Application data",
                                              "Application data", "Application data"}
    ''' <summary>
    ''' There are fifteen widths, one per label of TXT_MSG_06_MSM_1_60. Worked sum: 6+2+30+2+30+1+1
    ''' = 72 bits of addressed header; DAC 10, FI 6 and SID 8 bring it to 96, and the single 72-bit
    ''' data field to 168. The four trailing "0" entries pair with the last four "Application data"
    ''' labels and add no bits, so summing the whole array still gives 168. Widths are text and must
    ''' be converted before use.
    ''' </summary>
    Public POS_MSG_06_MSM_1_60() As String = {"6", "2", "30", "2",
                                              "30", "1", "1",
                                              "10", "6", "8",
                                              "72", "0", "0",
                                              "0", "0"}

    ' MSG 6 DAC 235/250 FI 10 GLA AtoN monitoring data (136 bits)
    Public TXT_MSG_06_GLA() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number",
                                         "Destination ID (MMSI)", "Retransmit flag", "Spare",
                                         "Designated area code (DAC)", "Function identifier (FI)",
                                         "Analogue internal (V)", "Analogue external 1 (V)", "Analogue external 2 (V)",
                                         "Status (RACON, light, health)", "Digital inputs", "Off-position status", "Spare"}
    ''' <summary>
    ''' Read in order, the 136 bits split as follows: the 72-bit addressed header, DAC 10 and FI 6
    ''' (88), three 10-bit analogue voltages (118), a 5-bit status (123), 8 digital inputs (131),
    ''' the 1-bit off-position flag (132) and 4 spare bits ending at 136. A field starts at the sum
    ''' of the widths before it, so resizing or inserting one entry shifts every later field.
    ''' Sixteen widths match the sixteen labels.
    ''' </summary>
    Public POS_MSG_06_GLA() As String = {"6", "2", "30", "2",
                                         "30", "1", "1",
                                         "10", "6",
                                         "10", "10", "10",
                                         "5", "8", "1", "4"}

    ' MSG 6 DAC 990 FI 22 SRB radar status (504 bits: 144-bit header, then 45 ASCII characters in comma-separated fields)
    Public TXT_MSG_06_SRB() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number",
                                         "Destination ID (MMSI)", "Retransmit flag", "Spare",
                                         "Designated area code (DAC)", "Function identifier (FI)",
                                         "Telegram number", "Number of telegrams", "Radar MMSI", "Message length",
                                         "Sentence ID", "Radar status (hex)", "Condensed radar video data (hex)",
                                         "Radar data (hex)", "Supply voltage", "Latitude", "Longitude"}
    ''' <summary>
    ''' The first nine widths are the common 88-bit header. Telegram number 8, number of telegrams
    ''' 8, radar MMSI 30 and message length 10 close the 144-bit part. Every remaining width is a
    ''' multiple of 8, one byte per character: 56 is 7 characters, 24 is 3, 48 is 6, 64 is 8 and 120
    ''' is 15. That makes 7+3+3+3+6+8+15 = 45 characters, or 360 bits, and 144 + 360 = 504. Twenty
    ''' widths match twenty labels.
    ''' </summary>
    Public POS_MSG_06_SRB() As String = {"6", "2", "30", "2",
                                         "30", "1", "1",
                                         "10", "6",
                                         "8", "8", "30", "10",
                                         "56", "24", "24",
                                         "24", "48", "64", "120"}

    ' MSG 6 DAC 1 FI 51 SVM (504 bits: 88-bit header, 15-bit paired-message id, MSM 48, MSG 18 part 103, MSG 19 part 166, MSG 24 part 84)
    Public Const CTE_NUM_BITS_EMPAREJADO_SVM As Integer = 15
    ''' <summary>
    ''' There are forty-two labels, one per width in POS_MSG_06_MSM_FILIPINAS. They follow the
    ''' layout in the comment above: the header through FI; three analogue voltages, digital inputs
    ''' and VSWR (the MSM group); the position-report fields shared with MSG 18; the MSG 19 static
    ''' fields (name, ship type, dimensions, fixing device); and the MSG 24 part B fields (vendor,
    ''' model, serial, call sign). The paired-message identifier has no label here.
    ''' </summary>
    Public TXT_MSG_06_MSM_FILIPINAS() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number",
                                                   "Destination ID (MMSI)", "Retransmit flag", "Spare",
                                                   "Designated area code (DAC)", "Function identifier (FI)",
                                                   "Analogue internal (V)", "Analogue external 1 (V)", "Analogue external 2 (V)",
                                                   "Digital inputs", "VSWR (ROE) level",
                                                   "Speed over ground (SOG)", "Position accuracy", "Longitude", "Latitude",
                                                   "Course over ground (COG)", "True heading (HDG)", "Time stamp",
                                                   "Spare (regional reserved)",
                                                   "Class B unit flag", "Class B display flag", "Class B DSC flag", "Class B band flag",
                                                   "Class B Message 22 flag", "Mode flag", "RAIM flag",
                                                   "Communication state selector flag",
                                                   "Spare (regional reserved)", "Name", "Type of ship and cargo",
                                                   "Dimension A (to bow)", "Dimension B (to stern)", "Dimension C (to port)", "Dimension D (to starboard)",
                                                   "Type of electronic position fixing device", "Vendor ID (manufacturer)", "Unit model code", "Serial number",
                                                   "Call sign"}
    ''' <summary>
    ''' The widths add up to 489 bits: 88 of header, 48 for the MSM group (10+10+10+8+10), 103 for
    ''' the MSG 18 group (10+1+28+27+12+9+6+2+4+3+1), 166 for the MSG 19 group (4+120+8+30+4) and 84
    ''' for the MSG 24 group (18+4+20+42). The 15 bits of CTE_NUM_BITS_EMPAREJADO_SVM are kept out
    ''' of this table, and 489 + 15 = 504 gives the full message length.
    ''' </summary>
    Public POS_MSG_06_MSM_FILIPINAS() As String = {"6", "2", "30", "2",
                                                   "30", "1", "1",
                                                   "10", "6",
                                                   "10", "10", "10",
                                                   "8", "10",
                                                   "10", "1", "28", "27",
                                                   "12", "9", "6",
                                                   "2",
                                                   "1", "1", "1", "1",
                                                   "1", "1", "1",
                                                   "1",
                                                   "4", "120", "8",
                                                   "9", "9", "6", "6",
                                                   "4", "18", "4", "20",
                                                   "42"}

    ' MSG 6 DAC 1 FI 50 SID 0 (128 bits)
    Public TXT_MSG_06_MSM_0() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number", "Destination ID (MMSI)", "Retransmit flag", "Spare", "Designated Area Code (DAC)", "Function Identifier (FI)", "Subfunction Identifier (SID)", "Telecommand destination circuit", "Command", "End of telecommand flag", "Remote command index", "Spare"}
    ''' <summary>
    ''' The first ten widths, header through SID, make 96 bits. Every SID 0-5 table in this module
    ''' repeats that prefix, so DAC, FI and SID always start at bits 72, 82 and 88. Entry 9 is the
    ''' 8-bit SID width, which Resumen_UnaTrama reads from this table to extract the SID for DAC 1
    ''' FI 50 and FI 60. The telecommand part adds 8+8+1+8+7 = 32 bits, for 128 in all.
    ''' </summary>
    Public POS_MSG_06_MSM_0() As String = {"6", "2", "30", "2", "30", "1", "1", "10", "6", "8", "8", "8", "1", "8", "7"}

    ' MSG 6 DAC 1 FI 50 SID 1 (256 bits)
    Public TXT_MSG_06_MSM_1() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number", "Destination ID (MMSI)", "Retransmit flag", "Spare", "Designated Area Code (DAC)", "Function Identifier (FI)", "Subfunction Identifier (SID)", "Longitude", "Latitude", "Analogue input 1 (V)", "Analogue input 2 (V)", "Analogue input 3 (V)", "Analogue input 4 (V)", "Analogue input 5 (V)", "Analogue input 6 (V)", "Analogue input 7 (V)", "Analogue input 8 (V)", "Racon / light / health status", "Digital inputs (group 1)", "Digital inputs (group 2)", "On/Off position switch", "Spare"}
    ''' <summary>
    ''' After the 96-bit prefix come longitude 28 and latitude 27 (151), eight 10-bit analogue
    ''' inputs adding 80 (231), a 5-bit status (236), two 8-bit digital groups (252), the 1-bit
    ''' on/off switch (253) and 3 spare bits, ending exactly at 256. Twenty-five widths match
    ''' twenty-five labels.
    ''' </summary>
    Public POS_MSG_06_MSM_1() As String = {"6", "2", "30", "2", "30", "1", "1", "10", "6", "8", "28", "27", "10", "10", "10", "10", "10", "10", "10", "10", "5", "8", "8", "1", "3"}

    ' MSG 6 DAC 1 FI 50 SID 2 (256 bits)
    Public TXT_MSG_06_MSM_2() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number", "Destination ID (MMSI)", "Retransmit flag", "Spare", "Designated Area Code (DAC)", "Function Identifier (FI)", "Subfunction Identifier (SID)", "Longitude", "Latitude", "AIS internal voltage (V)", "Lantern battery voltage (V)", "Lantern current (A)", "Internal temperature (ºC)", "Instant solar current (A)", "Total current per day (Ah)", "Relative humidity (%)", "Light flashes since last interrogation", "Racon / light / health status", "General alarms", "Telecommand status", "Remote command index", "On/Off position switch", "Meteorological data active", "Racon light temperature"}
    ''' <summary>
    ''' The same 96-bit prefix and 55 position bits are followed by seven 10-bit readings, from
    ''' internal voltage to relative humidity (221), and an 11-bit flash counter (232). The status
    ''' and command block adds 5+8+2+6+1+1+1 = 24 bits, reaching 256. Here the remote command index
    ''' is 6 bits wide, while the SID 0 and SID 5 tables give it 8, so each SID must be read with
    ''' its own table.
    ''' </summary>
    Public POS_MSG_06_MSM_2() As String = {"6", "2", "30", "2", "30", "1", "1", "10", "6", "8", "28", "27", "10", "10", "10", "10", "10", "10", "10", "11", "5", "8", "2", "6", "1", "1", "1"}

    ' MSG 6 DAC 1 FI 50 SID 3 (307 bits)
    Public TXT_MSG_06_MSM_3() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number", "Destination ID (MMSI)", "Retransmit flag", "Spare", "Designated Area Code (DAC)", "Function Identifier (FI)", "Subfunction Identifier (SID)", "Longitude", "Latitude", "AIS internal voltage (V)", "Lantern battery voltage (V)", "Lantern current (A)", "Internal temperature (ºC)", "Instant solar current (A)", "Total current per day (Ah)", "Relative humidity (%)", "Flash code number", "Racon / light / health status", "Digital inputs and alarms", "Solar charge / night-day status", "Smartbank battery voltage (V)", "Smartbank instant solar current (A)", "Smartbank total current per day (Ah)", "Smartbank solar charge", "Smartbank alarms", "SWR level (R.O.E.)", "Reserved", "Telecommand status", "Remote command index", "On/Off position switch", "Buoyage mode (IALA/CEVNI)"}
    ''' <summary>
    ''' Running total to 307 bits: prefix 96, position 55 (151), seven 10-bit readings (221), flash
    ''' code 2 (223), status 5 (228), digital inputs and alarms 12 (240), solar/night-day 4 (244),
    ''' three 10-bit Smartbank values (274), Smartbank charge 2 (276), alarms 8 (284), SWR 10 (294),
    ''' reserved 1 (295), telecommand status 2 (297), remote command index 8 (305), then the on/off
    ''' and buoyage flags of 1 bit each. Thirty-four widths match thirty-four labels.
    ''' </summary>
    Public POS_MSG_06_MSM_3() As String = {"6", "2", "30", "2", "30", "1", "1", "10", "6", "8", "28", "27", "10", "10", "10", "10", "10", "10", "10", "2", "5", "12", "4", "10", "10", "10", "2", "8", "10", "1", "2", "8", "1", "1"}

    ' MSG 6 DAC 1 FI 50 SID 4 (402 bits)
    Public TXT_MSG_06_MSM_4() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number", "Destination ID (MMSI)", "Retransmit flag", "Spare", "Designated Area Code (DAC)", "Function Identifier (FI)", "Subfunction Identifier (SID)", "Reserved 1 (MF20 circuit)", "Reserved 2 (MF20 circuit)", "Longitude", "Latitude", "Reserved 3 (MF20 circuit)", "Reserved 4 (MF20 circuit)", "Reserved 5 (MF20 circuit)", "Reserved 6 (MF20 circuit)", "Reserved 7 (MF20 circuit)", "AIS internal voltage (V)", "Lantern battery voltage (V)", "Lantern current (A)", "LED group 1 current (A)", "LED group 2 current (A)", "LED group 3 current (A)", "LED group 4 current (A)", "Instant solar current (A)", "Total current per day (Ah)", "Relative humidity (%)", "Flash code number", "Luminous range (NM)", "Racon / light / health status", "Status 2 (alarms)", "Operating modes and digital inputs", "Status", "Command type / write result", "Telecommand identification", "On/Off position switch", "Buoyage mode (IALA/CEVNI)"}
    ''' <summary>
    ''' Here two 8-bit reserved fields follow the SID, so longitude starts at bit 112, not 96.
    ''' Running total: position 55 (167), five 8-bit reserved fields (207), internal voltage 10
    ''' (217), seven 12-bit values from lantern battery voltage through instant solar current (301),
    ''' total current 16 (317), humidity 10 (327), flash code and luminous range 8 each (343),
    ''' status 5 (348), two 16-bit words (380), status 8 (388), command type 4 (392), telecommand id
    ''' 8 (400), then two 1-bit flags ending at 402.
    ''' </summary>
    Public POS_MSG_06_MSM_4() As String = {"6", "2", "30", "2", "30", "1", "1", "10", "6", "8", "8", "8", "28", "27", "8", "8", "8", "8", "8", "10", "12", "12", "12", "12", "12", "12", "12", "16", "10", "8", "8", "5", "16", "16", "8", "4", "8", "1", "1"}

    ' MSG 6 DAC 1 FI 50 SID 5 (357 bits)
    Public TXT_MSG_06_MSM_5() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number", "Destination ID (MMSI)", "Retransmit flag", "Spare", "Designated Area Code (DAC)", "Function Identifier (FI)", "Subfunction Identifier (SID)", "Longitude", "Latitude", "AIS internal voltage (V)", "MMB02 battery voltage (V)", "Analogue input AN1 (A)", "Analogue input AN2 (A)", "Analogue input AN3 (A)", "Analogue input AN4 (A)", "Analogue input AN5 (A)", "Analogue input AN6 (A)", "Power sensor current (A)", "Relative humidity (%)", "Beacon current (A)", "Instant solar current (A)", "Total current per day (Ah)", "Internal temperature (ºC)", "Power sensor rotor speed (RPM)", "Racon / light / health status", "Digital inputs", "Beacon status register", "Status 1 register", "Status 2 register", "On/Off position switch", "Telecommand status", "Remote command index"}
    ''' <summary>
    ''' The prefix and position reach bit 151. Thirteen 10-bit analogue values, from internal
    ''' voltage through total current per day, add 130 (281). Then come internal temperature 8 and
    ''' rotor speed 8 (297), status 5 (302), digital inputs 16 (318), beacon status and status 1 at
    ''' 8 bits each (334), status 2 at 12 (346), on/off 1 (347), telecommand status 2 (349) and
    ''' remote command index 8, ending at 357. Thirty-five widths match thirty-five labels.
    ''' </summary>
    Public POS_MSG_06_MSM_5() As String = {"6", "2", "30", "2", "30", "1", "1", "10", "6", "8", "28", "27", "10", "10", "10", "10", "10", "10", "10", "10", "10", "10", "10", "10", "10", "8", "8", "5", "16", "8", "8", "12", "1", "2", "8"}

    ' MSG 7: Binary acknowledge (168 bits with four destinations; 72 bits minimum, pairs 2-4 read at 104/136/168 bits)
    Public TXT_MSG_07() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Spare",
                                     "Destination ID 1", "Sequence number for ID 1",
                                     "Destination ID 2", "Sequence number for ID 2",
                                     "Destination ID 3", "Sequence number for ID 3",
                                     "Destination ID 4", "Sequence number for ID 4"}
    ''' <summary>
    ''' Unlike the MSG 6 tables, the first four fields hold no sequence number or retransmit flag: 6
    ''' + 2 + 30 + 2 spare = 40 bits. Each destination is a 30-bit MMSI with a 2-bit sequence
    ''' number, 32 bits per pair, so pair 1 ends at 72, pair 2 at 104, pair 3 at 136 and pair 4 at
    ''' 168. These are the cut-off points named in the comment above; a shorter message holds fewer
    ''' pairs.
    ''' </summary>
    Public POS_MSG_07() As String = {"6", "2", "30", "2",
                                     "30", "2",
                                     "30", "2",
                                     "30", "2",
                                     "30", "2"}

    ' MSG 8 DAC 1 FI 11: Meteorological and hydrological data, IMO SN.1/Circ.236 (352 bits)
    Public TXT_MSG_08_11() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Spare",
                                        "Designated area code (DAC)", "Function identifier (FI)",
                                        "Latitude", "Longitude",
                                        "UTC day", "UTC hour", "UTC minute",
                                        "Average wind speed (10 min)", "Wind gust", "Wind direction", "Wind gust direction",
                                        "Air temperature", "Relative humidity", "Dew point",
                                        "Air pressure", "Air pressure tendency",
                                        "Horizontal visibility",
                                        "Water level (including tide)", "Water level trend",
                                        "Surface current speed (including tide)", "Surface current direction",
                                        "Current speed #2", "Current direction #2", "Current measuring level #2",
                                        "Current speed #3", "Current direction #3", "Current measuring level #3",
                                        "Significant wave height", "Wave period", "Wave direction",
                                        "Swell height", "Swell period", "Swell direction",
                                        "Sea state", "Water temperature", "Precipitation type",
                                        "Salinity", "Ice", "Spare"}
    ''' <summary>
    ''' Running total to 352 bits: the 40-bit header, DAC and FI (56), latitude 24 then longitude 25
    ''' (105), the reverse of FI 31's order; time 5+5+6 (121), wind 7+7+9+9 (153), air temperature,
    ''' humidity and dew point 11+7+10 (181), pressure and tendency 9+2 (192), visibility 8 (200),
    ''' water level and trend 9+2 (211), surface current 8+9 (228), two current layers of 8+9+5
    ''' (272), wave and swell groups of 8+6+9 (318), sea state, water temperature and precipitation
    ''' 4+10+3 (335), then salinity 9, ice 2 and 6 spare bits (352).
    ''' </summary>
    Public POS_MSG_08_11() As String = {"6", "2", "30", "2",
                                        "10", "6",
                                        "24", "25",
                                        "5", "5", "6",
                                        "7", "7", "9", "9",
                                        "11", "7", "10",
                                        "9", "2",
                                        "8",
                                        "9", "2",
                                        "8", "9",
                                        "8", "9", "5",
                                        "8", "9", "5",
                                        "8", "6", "9",
                                        "8", "6", "9",
                                        "4", "10", "3",
                                        "9", "2", "6"}

    ' MSG 8 DAC 1 FI 31: Meteorological and hydrographic data, IMO SN.1/Circ.289 (360 bits)
    Public TXT_MSG_08_31() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Spare",
                                        "Designated area code (DAC)", "Function identifier (FI)",
                                        "Longitude", "Latitude", "Position accuracy",
                                        "UTC day", "UTC hour", "UTC minute",
                                        "Average wind speed (10 min)", "Wind gust", "Wind direction", "Wind gust direction",
                                        "Air temperature", "Relative humidity", "Dew point",
                                        "Air pressure", "Air pressure tendency",
                                        "Maximum range flag", "Horizontal visibility",
                                        "Water level", "Water level trend",
                                        "Surface current speed (including tide)", "Surface current direction",
                                        "Current speed #2", "Current direction #2", "Current measuring level #2",
                                        "Current speed #3", "Current direction #3", "Current measuring level #3",
                                        "Significant wave height", "Wave period", "Wave direction",
                                        "Swell height", "Swell period", "Swell direction",
                                        "Sea state", "Water temperature", "Precipitation type",
                                        "Salinity", "Ice", "Spare"}
    ''' <summary>
    ''' Compared with POS_MSG_08_11, longitude 25 comes before latitude 24 and is followed by a
    ''' 1-bit accuracy flag. Visibility becomes a 1-bit maximum-range flag plus 7 bits, water level
    ''' grows from 9 to 12 bits and the final spare from 6 to 10. Running total: 56, position 106,
    ''' time 122, wind 154, air 182, pressure 193, visibility 201, water level 215, currents 276,
    ''' waves and swell 322, sea and weather 339, and salinity, ice and spare to 360.
    ''' </summary>
    Public POS_MSG_08_31() As String = {"6", "2", "30", "2",
                                        "10", "6",
                                        "25", "24", "1",
                                        "5", "5", "6",
                                        "7", "7", "9", "9",
                                        "11", "7", "10",
                                        "9", "2",
                                        "1", "7",
                                        "12", "2",
                                        "8", "9",
                                        "8", "9", "5",
                                        "8", "9", "5",
                                        "8", "6", "9",
                                        "8", "6", "9",
                                        "4", "10", "3",
                                        "9", "2", "10"}

    ' MSG 12: Addressed safety related message (1008 bits: 72 bits + up to 936 bits of text, read to the end)
    Public TXT_MSG_12() As String = {"Message ID", "Repeat indicator", "Source ID (MMSI)", "Sequence number",
                                     "Destination ID (MMSI)", "Retransmit flag", "Spare", "Safety related text"}
    ''' <summary>
    ''' The first seven widths are the 72-bit addressed header, the same as in MSG 6 but without DAC
    ''' and FI. The text field is sized 936 bits, so 72 + 936 = 1008. At 6 bits per AIS character
    ''' that is up to 156 characters. Because the text is read to the end, a shorter message gives a
    ''' shorter text rather than a fixed 936 bits.
    ''' </summary>
    Public POS_MSG_12() As String = {"6", "2", "30", "2",
                                     "30", "1", "1", "936"}

    ' MSG 18: Standard Class B position report (168 bits)
    Public TXT_MSG_18() As String = {"Message ID", "Repeat indicator", "User ID (MMSI)", "Spare (regional reserved)",
                                     "Speed over ground (SOG)", "Position accuracy", "Longitude", "Latitude",
                                     "Course over ground (COG)", "True heading (HDG)", "Time stamp",
                                     "Spare (regional reserved, bit 1)", "Spare (regional reserved, bit 2)",
                                     "Class B unit flag", "Class B display flag", "Class B DSC flag", "Class B band flag",
                                     "Class B Message 22 flag", "Mode flag", "RAIM flag",
                                     "Communication state selector flag", "Communication state"}
    ''' <summary>
    ''' The 8-bit field after the MMSI is the regional-reserved spare, so speed over ground starts
    ''' at bit 46. Running total: SOG and accuracy (57), longitude and latitude (112), COG 12,
    ''' heading 9 and time stamp 6 (139), two 1-bit spares (141), seven 1-bit flags (148), the
    ''' selector flag (149) and a 19-bit communication state, ending at 168. The SVM table reuses
    ''' SOG through the selector flag, merging the two spares into one 2-bit field and leaving out
    ''' the communication state, for 103 bits.
    ''' </summary>
    Public POS_MSG_18() As String = {"6", "2", "30", "8",
                                     "10", "1", "28", "27",
                                     "12", "9", "6",
                                     "1", "1",
                                     "1", "1", "1", "1",
                                     "1", "1", "1",
                                     "1", "19"}

    ' MSG 19: Extended Class B equipment position report (312 bits)
    Public TXT_MSG_19() As String = {"Message ID", "Repeat indicator", "User ID (MMSI)", "Spare (regional reserved)",
                                     "Speed over ground (SOG)", "Position accuracy", "Longitude", "Latitude",
                                     "Course over ground (COG)", "True heading (HDG)", "Time stamp",
                                     "Spare (regional reserved)", "Name", "Type of ship and cargo",
                                     "Dimension A (to bow)", "Dimension B (to stern)", "Dimension C (to port)", "Dimension D (to starboard)",
                                     "Type of electronic position fixing device", "RAIM flag", "DTE", "Assigned mode flag", "Spare"}
    ''' <summary>
    ''' The first 139 bits, through the time stamp, are laid out as in MSG 18. Then come 4 spare
    ''' bits (143), a 120-bit name (263), ship type 8 (271), four dimensions of 9+9+6+6 = 30 (301),
    ''' the fixing device 4 (305), the RAIM, DTE and assigned-mode flags (308) and 4 spare bits,
    ''' ending at 312. The name holds 20 six-bit characters. The 8-bit ship type can reach 255, but
    ''' mvarTypeOfShips has 100 entries, covering 0-99.
    ''' </summary>
    Public POS_MSG_19() As String = {"6", "2", "30", "8",
                                     "10", "1", "28", "27",
                                     "12", "9", "6",
                                     "4", "120", "8",
                                     "9", "9", "6", "6",
                                     "4", "1", "1", "1", "4"}

    ' MSG 21: Aids-to-navigation report (272 bits, up to 360 with the name extension of up to 84 bits)
    Public TXT_MSG_21() As String = {"Message ID", "Repeat indicator", "ID (MMSI)", "Type of aids-to-navigation",
                                     "Name of aids-to-navigation", "Position accuracy", "Longitude", "Latitude",
                                     "Dimension A (to bow)", "Dimension B (to stern)", "Dimension C (to port)", "Dimension D (to starboard)",
                                     "Type of electronic position fixing device", "Time stamp", "Off-position indicator",
                                     "AtoN status", "RAIM flag", "Virtual AtoN flag", "Assigned mode flag", "Spare",
                                     "Name extension"}
    ''' <summary>
    ''' The 5-bit type field holds 0-31, matching the 32 entries of mvarNavaidTypes; mvarCEVNI also
    ''' has 32. Running total: 43 after the type, a 120-bit name (163), accuracy and position
    ''' 1+28+27 (219), dimensions 30 (249), fixing device 4 (253), time stamp 6 (259), off-position
    ''' 1 (260), 8-bit AtoN status (268) and four 1-bit fields (272). The 84-bit name extension
    ''' comes last: 14 six-bit characters, making 272 + 84 = 356 bits when it is full.
    ''' </summary>
    Public POS_MSG_21() As String = {"6", "2", "30", "5",
                                     "120", "1", "28", "27",
                                     "9", "9", "6", "6",
                                     "4", "6", "1",
                                     "8", "1", "1", "1", "1",
                                     "84"}

    ' MSG 24 part A: Static data report, name (160 bits)
    Public TXT_MSG_24_A() As String = {"Message ID", "Repeat indicator", "User ID (MMSI)", "Part number", "Name"}
    ''' <summary>
    ''' The header is 6 + 2 + 30 + 2 = 40 bits, with the 2-bit part number at bits 38-39, followed
    ''' by a 120-bit name of 20 six-bit characters, 160 bits in all. Part number 0 selects this
    ''' layout, and Resumen_UnaTrama reads a name only in that case.
    ''' </summary>
    Public POS_MSG_24_A() As String = {"6", "2", "30", "2", "120"}

    ' MSG 24 part B: Static data report (168 bits; dimensions A-D or the mothership MMSI fill bits 132-161)
    Public TXT_MSG_24_B() As String = {"Message ID", "Repeat indicator", "User ID (MMSI)", "Part number",
                                       "Type of ship and cargo", "Vendor ID (manufacturer)", "Unit model code", "Serial number",
                                       "Call sign",
                                       "Dimension A (to bow)", "Dimension B (to stern)", "Dimension C (to port)", "Dimension D (to starboard)",
                                       "Mothership MMSI", "Spare"}
    ''' <summary>
    ''' Through the call sign the widths reach 132: a 40-bit header, ship type 8, vendor 18, model 4
    ''' and serial 20 (90), then a 42-bit call sign of 7 six-bit characters. The four dimensions
    ''' (9+9+6+6) and the mothership MMSI (30) are alternatives for the same bits, 132-161, so
    ''' summing the whole array gives 198, not 168. Reading both groups in sequence would put the
    ''' mothership MMSI past bit 168; one group plus 6 spare bits gives 132 + 30 + 6 = 168.
    ''' </summary>
    Public POS_MSG_24_B() As String = {"6", "2", "30", "2",
                                       "8", "18", "4", "20",
                                       "42",
                                       "9", "9", "6", "6",
                                       "30", "6"}

    ' Type of aids-to-navigation, MSG 21 (ITU-R M.1371, 0-31)
    Public mvarNavaidTypes() As String = {
        "Default, type of AtoN not specified",
        "Reference point",
        "RACON",
        "Fixed structure off shore, such as oil platforms, wind farms, rigs",
        "Spare, reserved for future use",
        "Light, without sectors",
        "Light, with sectors",
        "Leading light front",
        "Leading light rear",
        "Beacon, cardinal N",
        "Beacon, cardinal E",
        "Beacon, cardinal S",
        "Beacon, cardinal W",
        "Beacon, port hand",
        "Beacon, starboard hand",
        "Beacon, preferred channel port hand",
        "Beacon, preferred channel starboard hand",
        "Beacon, isolated danger",
        "Beacon, safe water",
        "Beacon, special mark",
        "Cardinal mark N",
        "Cardinal mark E",
        "Cardinal mark S",
        "Cardinal mark W",
        "Port hand mark",
        "Starboard hand mark",
        "Preferred channel port hand",
        "Preferred channel starboard hand",
        "Isolated danger",
        "Safe water",
        "Special mark",
        "Light vessel / LANBY / rigs"}

    ' Type of electronic position fixing device, MSG 21 (0-8; the decoder looks up values below 9)
    Public mvarEPFDFixTypes() As String = {
        "Undefined (default)",
        "GPS",
        "GLONASS",
        "Combined GPS/GLONASS",
        "Loran-C",
        "Chayka",
        "Integrated navigation system",
        "Surveyed",
        "Galileo"}

    ' Inland (CEVNI) type of aids-to-navigation, MSG 21 AtoN status page 1 (5 bits, 0-31)
    Public mvarCEVNI() As String = {
        "Default, type of inland AtoN not specified",
        "Right-hand side of fairway, buoy",
        "Left-hand side of fairway, buoy",
        "Right-hand side of fairway, spar buoy",
        "Left-hand side of fairway, spar buoy",
        "Fairway division (bifurcation), buoy",
        "Fairway junction, right-hand side",
        "Fairway junction, left-hand side",
        "Right-hand bank, channel near the bank",
        "Left-hand bank, channel near the bank",
        "Crossover of fairway, right-hand bank",
        "Crossover of fairway, left-hand bank",
        "Right-hand side of fairway, beacon",
        "Left-hand side of fairway, beacon",
        "Danger point or obstacle, right-hand side",
        "Danger point or obstacle, left-hand side",
        "Isolated danger mark",
        "Safe water mark",
        "Special mark",
        "Cardinal mark N",
        "Cardinal mark E",
        "Cardinal mark S",
        "Cardinal mark W",
        "Bridge opening, recommended passage",
        "Bridge opening, passage prohibited",
        "Lock or weir sign",
        "Harbour or basin entrance light",
        "Ferry crossing mark",
        "Mooring buoy",
        "Water level gauge",
        "Light, fixed structure on the bank",
        "Reserved for future use"}

    ' Type of ship and cargo type (ITU-R M.1371, 0-99), indexed directly by the value
    Public mvarTypeOfShips() As String = {
        "Not available (default)",
        "Reserved for future use", "Reserved for future use", "Reserved for future use", "Reserved for future use",
        "Reserved for future use", "Reserved for future use", "Reserved for future use", "Reserved for future use",
        "Reserved for future use", "Reserved for future use", "Reserved for future use", "Reserved for future use",
        "Reserved for future use", "Reserved for future use", "Reserved for future use", "Reserved for future use",
        "Reserved for future use", "Reserved for future use", "Reserved for future use",
        "Wing in ground (WIG), all ships of this type",
        "Wing in ground (WIG), hazardous category A",
        "Wing in ground (WIG), hazardous category B",
        "Wing in ground (WIG), hazardous category C",
        "Wing in ground (WIG), hazardous category D",
        "Wing in ground (WIG), reserved for future use",
        "Wing in ground (WIG), reserved for future use",
        "Wing in ground (WIG), reserved for future use",
        "Wing in ground (WIG), reserved for future use",
        "Wing in ground (WIG), reserved for future use",
        "Fishing",
        "Towing",
        "Towing: length exceeds 200 m or breadth exceeds 25 m",
        "Dredging or underwater operations",
        "Diving operations",
        "Military operations",
        "Sailing",
        "Pleasure craft",
        "Reserved",
        "Reserved",
        "High speed craft (HSC), all ships of this type",
        "High speed craft (HSC), hazardous category A",
        "High speed craft (HSC), hazardous category B",
        "High speed craft (HSC), hazardous category C",
        "High speed craft (HSC), hazardous category D",
        "High speed craft (HSC), reserved for future use",
        "High speed craft (HSC), reserved for future use",
        "High speed craft (HSC), reserved for future use",
        "High speed craft (HSC), reserved for future use",
        "High speed craft (HSC), no additional information",
        "Pilot vessel",
        "Search and rescue vessel",
        "Tug",
        "Port tender",
        "Anti-pollution equipment",
        "Law enforcement",
        "Spare, local vessel",
        "Spare, local vessel",
        "Medical transport",
        "Noncombatant ship according to RR Resolution No. 18",
        "Passenger, all ships of this type",
        "Passenger, hazardous category A",
        "Passenger, hazardous category B",
        "Passenger, hazardous category C",
        "Passenger, hazardous category D",
        "Passenger, reserved for future use",
        "Passenger, reserved for future use",
        "Passenger, reserved for future use",
        "Passenger, reserved for future use",
        "Passenger, no additional information",
        "Cargo, all ships of this type",
        "Cargo, hazardous category A",
        "Cargo, hazardous category B",
        "Cargo, hazardous category C",
        "Cargo, hazardous category D",
        "Cargo, reserved for future use",
        "Cargo, reserved for future use",
        "Cargo, reserved for future use",
        "Cargo, reserved for future use",
        "Cargo, no additional information",
        "Tanker, all ships of this type",
        "Tanker, hazardous category A",
        "Tanker, hazardous category B",
        "Tanker, hazardous category C",
        "Tanker, hazardous category D",
        "Tanker, reserved for future use",
        "Tanker, reserved for future use",
        "Tanker, reserved for future use",
        "Tanker, reserved for future use",
        "Tanker, no additional information",
        "Other type, all ships of this type",
        "Other type, hazardous category A",
        "Other type, hazardous category B",
        "Other type, hazardous category C",
        "Other type, hazardous category D",
        "Other type, reserved for future use",
        "Other type, reserved for future use",
        "Other type, reserved for future use",
        "Other type, reserved for future use",
        "Other type, no additional information"}

End Module
End Namespace

''' <summary>
''' One write row of device memory. Words parsed from hex data are kept in m_Data, packed into
''' m_Buffer by FormatData and sent by SendData until the device acknowledges.
''' </summary>
Public Class clsHwCom_Mem_cMemRow
    '********************************************************
    'StarterKit PM30F2010 - MPLAB => 32 instructions apiece
    '********************************************************
    'Init commands on Starter Kit (.30F)
    Private Const PM30F_ROW_SIZE As Integer = 32 ' Program Memory Word size
    '********************************************************

    '********************************************************
    'StarterKit PM33F – MPLAB => 512 instructions apiece
    '********************************************************
    'Init commands on Starter Kit (.33F)**Cut for GP202**
    Private Const PM33F_ROW_SIZE As Integer = 512 ' Program Memory Word size
    '********************************************************


    '********************************************************
    'StarterKit PM33E – MPLAB => 1024 instructions apiece
    '********************************************************
    'Init commands on Starter Kit (.33E)
    Private Const PM33E_ROW_SIZE As Integer = 1024 ' Program Memory Word size
    '********************************************************

    Private Const EE30F_ROW_SIZE As Integer = 16 ' EEProm Data Word size
    ''' <summary>
    ''' Largest program row. m_Data holds two 16-bit words per instruction of it, 2048 entries
    ''' for every row whatever its type.
    ''' </summary>
    Private Const PM_MAX_ROW_SIZE As Integer = 1024  ' Max Memory Word size

    ''' <summary>
    ''' Command codes sent as the first byte. A reply byte of 1 (COMMAND_ACK) ends the SendData
    ''' retry loop.
    ''' </summary>
    Private Const COMMAND_NACK As Integer = 0
    Private Const COMMAND_ACK As Integer = 1
    Private Const COMMAND_READ_PM As Integer = 2
    Private Const COMMAND_WRITE_PM As Integer = 3
    Private Const COMMAND_READ_EE As Integer = 4
    Private Const COMMAND_WRITE_EE As Integer = 5
    Private Const COMMAND_READ_CM As Integer = 6
    Private Const COMMAND_WRITE_CM As Integer = 7
    Private Const COMMAND_RESET As Integer = 8
    Private Const COMMAND_READ_ID As Integer = 9

    Private m_RowNumber As Integer
    Private m_eFamily As ClsHwCom.eFamily
    Private m_eType As eType
    Private m_bEmpty As Boolean
    Private m_RowSize As Integer
    Private m_Address As UInt32
    Private m_Buffer() As Byte
    Private m_Data(PM_MAX_ROW_SIZE * 2 - 1) As UInt16

    '----------------------------------------------------------
    ' Summary:   function to read protected member Number
    ' In: 
    ' Out: int - the value of member m_RowNumber
    ' Notes: none
    '----------------------------------------------------------
    ' History:   13/01/2016      Speedup from motor
    '----------------------------------------------------------
    Friend ReadOnly Property Number() As Integer
        Get
            Number = m_RowNumber
        End Get
    End Property


    '----------------------------------------------------------
    ' Summary:   function to read protected member EFamily
    ' In: 
    ' Out: clsHwCom_Mem_cMemRow.eFamily - the value of member m_eFamily
    ' Notes:     wrapper of the member: get only
    '----------------------------------------------------------
    ' History:   16/02/2016      Family management debug
    '----------------------------------------------------------
    Public ReadOnly Property EFamily() As ClsHwCom.eFamily
        Get
            EFamily = m_eFamily
        End Get
    End Property


    '----------------------------------------------------------
    ' Summary:   function to read protected member GetEType
    ' In: 
    ' Out: clsHwCom_Mem_cMemRow.eType - the value of member m_eType
    ' Notes:     wrapper of the member: get only
    '----------------------------------------------------------
    ' History:   16/02/2016      Family management debug
    '----------------------------------------------------------
    Public ReadOnly Property GetEType() As eType
        Get
            GetEType = m_eType
        End Get
    End Property


    '----------------------------------------------------------
    ' Summary:   function to read protected member emtpy
    ' In: 
    ' Out: boolean - the value of member m_bEmpty
    ' Notes:     wrapper of the member: get only
    '----------------------------------------------------------
    ' History:   24/03/2016      Configuration damaged/reserved bytes
    '----------------------------------------------------------
    Public ReadOnly Property Reserved() As Boolean
        Get
            Reserved = m_bEmpty
        End Get
    End Property


    '----------------------------------------------------------
    ' Summary:   Initialize the row set with default values
    ' In: 
    '   self.m_eFamily - ClsHwCom.eFamily - to define row dimension
    ' Out: 
    '   self.m_RowNumber : int 
    '   self.m_eFamily : clsHwCom_Mem_cMemRow.eFamily
    '   self.m_eType : clsHwCom_Mem_cMemRow.etype
    '   self.m_bEmtpy : boolean
    '   self.m_RowSize : int
    '   self.m_Address : uInt32
    '   self.m_Buffer() : byte - volatile value (depedant on the size)
    '   self.m_Data : uint16
    ' Notes:     the default value is for Program memory
    '----------------------------------------------------------
    ' History:   13/01/2016      Speed-up from motor
    '----------------------------------------------------------
    Public Sub New(ByVal Type As eType, ByVal StartAddr As UInt32, ByVal RowNumber As Integer, ByVal Family As ClsHwCom.eFamily)

        Dim lenMBuffer As Integer
        Dim lenHBuffer As Integer

        m_RowNumber = RowNumber
        m_eFamily = Family
        m_eType = Type
        m_bEmpty = True

        ' Program rows are 32 instructions on 30F, 1024 on 33E and 512 on any other family.
        ' EEPROM and configuration rows take 16 whatever the family.
        If (m_eType = eType.Program) Then
            If (m_eFamily = ClsHwCom.eFamily.dsPIC30F) Then
                m_RowSize = PM30F_ROW_SIZE
            ElseIf (m_eFamily = ClsHwCom.eFamily.dsPIC33E) Then
                m_RowSize = PM33E_ROW_SIZE
            Else
                m_RowSize = PM33F_ROW_SIZE
            End If
        Else
            m_RowSize = EE30F_ROW_SIZE
        End If

        ' Addresses advance two units per word, e.g. on a 30F program row of 32, row 3 starts
        ' at StartAddr + 192. Configuration rows are one word each, two units apart.
        If (m_eType = eType.Program) Then
            lenMBuffer = m_RowSize * 3
            m_Address = CType(CType(StartAddr, Long) + (RowNumber * m_RowSize * 2), UInt32)
        End If

        If (m_eType = eType.EEProm) Then
            lenMBuffer = m_RowSize * 2
            m_Address = CType(CType(StartAddr, Long) + (RowNumber * m_RowSize * 2), UInt32)
        End If

        If (m_eType = eType.Configuration) Then
            lenMBuffer = 3
            m_Address = CType(CType(StartAddr, Long) + (RowNumber * 2), UInt32)
        End If
        ' Bytes sent per row: 3 per program instruction, 2 per EEPROM word and 3 for a
        ' configuration word.
        ReDim m_Buffer((lenMBuffer) - 1)

        ' Every word starts as &HFFFF, so parts not covered by hex data are sent as &HFF
        ' bytes.
        For Each item As UInt16 In m_Data
            m_Data(lenHBuffer) = &HFFFFUS
            lenHBuffer = lenHBuffer + 1
        Next

    End Sub

    '----------------------------------------------------------
    ' Summary:   function to recover the Address of current record
    ' In: 
    ' Out: int - the value of Address
    ' Notes:     none
    '----------------------------------------------------------
    ' History:   02/02/2016      Multiple hex file management
    '----------------------------------------------------------
    Public Function RecordAddress() As Integer
        RecordAddress = CInt(m_Address)
    End Function


    '----------------------------------------------------------
    ' Summary:   utility function for inserct data parsed from the hex file
    ' In: 
    '   Address : uint32 - the pivot address to insert into
    '   pData : string - the string-list to be insert
    '   m_Address : Uint32 - used as reference for the insertion
    '   m_Data : uint 16 - linked array used as work space
    '   m_bEmpty : boolean - flag signalling if the data has been insert -activated only if the insert is successfull
    ' Out: boolean - state of success in the insertion action
    ' Notes:     the linked structure in the parent class is m_MemRow - m_Data
    '----------------------------------------------------------
    ' History:   13/01/2016      Speed-up from motor
    '----------------------------------------------------------
    Public Function InsertData(ByVal Address As UInt32, ByVal pData As String) As Boolean

        ' Only addresses inside this row are taken: RowSize*2 units for program and EEPROM
        ' rows, 2 for a configuration row. Any other address returns False and changes
        ' nothing.
        If (Address < m_Address) Then
            Return False
        End If

        If (m_eType = eType.Program And Address >= m_Address + (m_RowSize * 2)) Then
            Return False
        End If

        If (m_eType = eType.EEProm And Address >= m_Address + (m_RowSize * 2)) Then
            Return False
        End If

        If (m_eType = eType.Configuration And Address >= m_Address + 2) Then
            Return False
        End If

        m_bEmpty = False
        ' Only the first four hex characters are used, and a shorter or non-hex pData throws.
        ' Each address unit maps to one m_Data entry at Address - m_Address.
        m_Data(Address - m_Address) = UInt16.Parse(pData(0) & pData(1) & pData(2) & pData(3), Globalization.NumberStyles.HexNumber)
        Return True

    End Function


    '----------------------------------------------------------
    ' Summary:   utility routine to recover the global data format in view to send and save it on the device
    ' In: 
    '   m_bEmpty : boolean - the row must be formatted just if is full =>active flag
    '   m_eType : clsHwCom_Mem_cMemRow.eType - try to define the type of flash page to build
    '   m_RowSize : Integer - the dimension of the write row
    '   m_Buffer() : byte - the real output buffed to be filled
    ' Out: None
    ' Notes:     
    '----------------------------------------------------------
    ' History:   13/01/2016      Speed-up from motor
    '----------------------------------------------------------
    Public Sub FormatData()
        ' A row without data leaves m_Buffer at its initial zero bytes.
        If m_bEmpty Then
            Return
        End If

        ' Each instruction takes two words and yields three bytes: the high and low byte of
        ' the even word, then the high byte of the odd word, e.g. &H1234, &H0056 gives 12 34
        ' 00.
        If (m_eType = eType.Program) Then
            For i As Integer = 0 To m_RowSize - 1
                m_Buffer(0 + (i * 3)) = CByte(((m_Data(i * 2)) >> 8) And &HFFUS)
                m_Buffer(1 + (i * 3)) = CByte(m_Data(i * 2) And &HFFUS)
                m_Buffer(2 + (i * 3)) = CByte(((m_Data(i * 2 + 1)) >> 8) And &HFFUS)
            Next
        ElseIf (m_eType = eType.Configuration) Then
            m_Buffer(0) = CByte(((m_Data(0)) >> 8) And &HFFUS)
            m_Buffer(1) = CByte(m_Data(0) And &HFFUS)
            m_Buffer(2) = CByte(((m_Data(1)) >> 8) And &HFFUS)
        Else
            ' EEPROM packs only the even-indexed words, two bytes each with the high byte
            ' first.
            For i As Integer = 0 To m_RowSize - 1
                m_Buffer(0 + (i * 2)) = CByte(((m_Data(i * 2)) >> 8) And &HFFUS)
                m_Buffer(1 + (i * 2)) = CByte(m_Data(i * 2) And &HFFUS)
            Next
        End If
    End Sub


    '----------------------------------------------------------
    ' Summary:   message I/O routine for memory data of the device
    ' In: 
    '   hwcom : ClsHwCom - device mandator 
    '   m_bEmtpy : boolean - no send to device is empty
    '   m_eType : clsHwCom_Mem_cMemRow.eType - define from where to recover data and command
    ' Out: boolean
    '   send data to device memory,
    '   if command is sent correctly on RS or RT Message return is true otherwise false

    ' Notes:     
    '----------------------------------------------------------
    ' History:   02/02/2016      Multiple hex file management
    '----------------------------------------------------------
    Public Function SendData(ByVal hwcom As ClsHwCom) As Boolean
        Dim CommandBuf(4) As Byte
        Dim _rBuf(4096) As Byte
        Dim _bOK As Boolean
        Dim _nResult As Integer

        '   if row is empty we don't need to send it to the device
        If (m_bEmpty And m_eType <> eType.Configuration) Then
            SendData = False
            Exit Function
        End If

        ' Clearing the reply byte forces at least one attempt.
        _rBuf(0) = 0 'flush current command

        _bOK = True
        '   loop with error or ack
        Do Until ((_rBuf(0) = COMMAND_ACK) Or Not _bOK)
            '   empty pc and device's buffer before the next command 
            hwcom.FlushRx()
            _nResult = 0 'start at 0 transmission error
            '   compose and send write command to the device
            If m_eType = eType.Program Then
                CommandBuf(0) = COMMAND_WRITE_PM
                ' The address goes out little-endian in three bytes, and bits above 23 are not
                ' sent.
                CommandBuf(1) = (m_Address) And &HFF
                CommandBuf(2) = (m_Address >> 8) And &HFF
                CommandBuf(3) = (m_Address >> 16) And &HFF
                _nResult = _nResult + hwcom.MsgTxRx(CommandBuf, 4, _rBuf, 0, ClsHwCom.en_TxRxMode.TX_ONLY, 0, 500)
                _nResult = _nResult + hwcom.MsgTxRx(m_Buffer, m_RowSize * 3, _rBuf, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)
            ElseIf m_eType = eType.EEProm Then
                CommandBuf(0) = COMMAND_WRITE_EE
                CommandBuf(1) = (m_Address) And &HFF
                CommandBuf(2) = (m_Address >> 8) And &HFF
                CommandBuf(3) = (m_Address >> 16) And &HFF
                _nResult = _nResult + hwcom.MsgTxRx(CommandBuf, 4, _rBuf, 0, ClsHwCom.en_TxRxMode.TX_ONLY, 0, 500)
                _nResult = _nResult + hwcom.MsgTxRx(m_Buffer, m_RowSize * 2, _rBuf, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)
            ElseIf (m_eType = eType.Configuration And m_RowNumber = 0) Then
                CommandBuf(0) = COMMAND_WRITE_CM
                ' Byte 1 is &HFF for an empty configuration row and 0 otherwise.
                CommandBuf(1) = CByte(IIf(m_bEmpty, &HFF, &H0))
                CommandBuf(2) = m_Buffer(0)
                CommandBuf(3) = m_Buffer(1)
                _nResult = _nResult + hwcom.MsgTxRx(CommandBuf, 4, _rBuf, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)
            ElseIf (m_eType = eType.Configuration And m_RowNumber <> 0) Then
                ' On dsPIC30F, configuration row 7 is reported as sent without any transfer.
                If ((m_eFamily = ClsHwCom.eFamily.dsPIC30F) And (m_RowNumber = 7)) Then
                    Return True
                End If
                '   just Configuration Page low data using 3 bytes
                CommandBuf(0) = CByte(IIf(m_bEmpty, &HFF, &H0))
                CommandBuf(1) = m_Buffer(0)
                CommandBuf(2) = m_Buffer(1)
                _nResult = _nResult + hwcom.MsgTxRx(CommandBuf, 3, _rBuf, 1, ClsHwCom.en_TxRxMode.RX_NO_PROTO_XXLEN, 100, 500)
            Else
                _rBuf(0) = 0
                _nResult = 1
            End If

            _bOK = (_nResult > -1)
        Loop
        SendData = _bOK
    End Function


    '----------------------------------------------------------
    ' Summary:   routine that declare a range of uints of data as reserved, so hex file did not insert values in those uints
    ' In: 
    '   add as Uint32 - initial address of the uint
    '   size as uint32 - reserved range of uents
    '   m_bEmtpy : boolean - reference to be set
    ' Out: None
    ' Notes: none
    '----------------------------------------------------------
    ' History:   02/02/2016      Multiple hex file management
    '----------------------------------------------------------
    Public Sub reserve(ByVal add As UInt32, ByVal size As UInt32)
        ' Marks the whole row empty. FormatData then skips it and SendData skips program and
        ' EEPROM rows, while a configuration row is still sent with the &HFF flag.
        m_bEmpty = True
    End Sub


    Enum eType
        Program
        EEProm
        Configuration
    End Enum

End Class

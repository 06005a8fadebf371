''' <summary>
''' Values of the board's Loop parameter, as the remote "Reference.SolA/SolB.Mode" commands write
''' them: V (command loop) = 0, I (current loop) = 1.
''' </summary>
Public Enum en_Loop_Mode
    LOOP_VCOMMAND = 0
    LOOP_ICOMMAND = 1
End Enum

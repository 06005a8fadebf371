using NLog;
using System;
using System.Diagnostics;
using System.Threading;

/// <summary>
/// Part of the TmgIol.SignalGenerator project which will generator an IO link output siganl to a connected IO link device.
/// It uses the tmgiol master dll as with other applications of the code with sections specific to signal generation
/// permitting the output of values as a square wave, triangle wave, sinusoidal or constant value
/// </summary>

namespace IOLink_SignalGenerator
{
    /// <summary>
    /// Shapes of the output apllied to the IO-Link reference
    /// </summary>
    public enum SignalShape
    {
        /// <summary>
        /// The value is constant
        /// </summary>
        Constant,
        /// <summary>
        /// The value follows a sinusodial shape
        /// </summary>
        Sinusoidal,
        /// <summary>
        /// The value has a triangular shape
        /// </summary>
        TriangularWave,
        /// <summary>
        /// The value has a square shape
        /// </summary>
        SquareWave
    }

    public class SignalGenerator
    {
        #region Fields
        /// <summary>
        /// Log system of the library
        /// </summary>
        private Logger Logger = LogManager.GetCurrentClassLogger();

        private volatile SignalShape _OutputShape;
        private double _Frequency;
        private double _Period;
        private DateTime LastReconnectTime;
        private volatile bool isRunning;
        private TMGMaster Master = new TMGMaster();
        #endregion Fields

        #region Properties
        /// <summary>
        /// The shape of signal which will be applied to the IO-Link reference
        /// </summary>
        public SignalShape OutputShape
        {
            get { return _OutputShape; }
            set { _OutputShape = value; }
        }

        /// <summary>
        /// The minimum ouput of the shape when applied to the IO-Link reference
        /// </summary>
        public double Minimum { get; set; }
        /// <summary>
        /// The maximum output of the shape when applied to the IO-Link reference
        /// </summary>
        public double Maximum { get; set; }
        /// <summary>
        /// The frequency of the signal applied to the IO-Link reference
        /// </summary>
        public double Frequency
        {
            get { return _Frequency; }
            set
            {
                _Frequency = value;
                // Setting the frequency also sets the period, so the two always agree; e.g. 0.5 Hz
                // gives a 2 s period. A frequency of 0 yields an infinite period rather than an
                // exception.
                _Period = 1d / _Frequency;
            }
        }
        /// <summary>
        /// The period of the signal applied to the IO-Link reference
        /// </summary>
        public double Period
        {
            get { return _Period; }
            set
            {
                // Mirror of the Frequency setter; a period of 0 gives an infinite frequency.
                _Frequency = 1 / value;
                _Period = value;
            }
        }

        /// <summary>
        /// Indicits whether the output signal is presently active or paused 
        /// </summary>
        public bool IsRunning
        {
            get { return isRunning; }
            private set { isRunning = value; }
        }

        /// <summary>
        /// Indicates that the connected USB IO-Link Master is indentified and conected
        /// </summary>
        public bool IsMasterConnected { get { return Master.IsMasterConnected; } }

        /// <summary>
        /// Indicates that the connected IO-Link Slave is indentified and conected
        /// </summary>
        public bool IsSlaveDeviceConnected { get { return Master.IsDeviceConnected; } }

        #endregion Properties

        public void Initialize()
        {
            // The worker loop never exits, so the thread lives until the process ends.
            Thread t = new Thread(WorkerRoutine) { IsBackground = true };
            t.Start();

            // Output starts as soon as the worker is created; call Pause afterwards to hold it.
            Resume();
        }

        private void WorkerRoutine()
        {
            // The stopwatch is never reset, so pausing does not restart the cycle; on resume the
            // signal continues at the phase given by total elapsed time.
            Stopwatch sw = new Stopwatch();
            sw.Start();

            while (true)
            {
                if (IsRunning)
                {
                    // Position is the fraction of the current cycle in [0, 1); e.g. 2.7 s elapsed
                    // with a 2 s period gives 1.35, so position 0.35. A zero frequency makes
                    // Period infinite and position stays 0.
                    double elapsedCycles = sw.Elapsed.TotalSeconds / Period;
                    double position = elapsedCycles - Math.Truncate(elapsedCycles);
                    double value = CalculateValue(position);

                    DeviceUpdate(value, true);
                }
                else
                {
                    //Ensure enabled is off
                    DeviceUpdate(0.0, false);
                }

                // Roughly a 1 ms loop; the actual rate depends on the timer resolution and the
                // time spent in HeartBeat.
                Thread.Sleep(1);
            }
        }

        #region Functions
        /// <summary>
        /// This controls the input and output data of the iolink device including outputs to the refence
        /// </summary>
        /// <param name="value">The mapped DoubleInteger the actuator's reference will me sent to the connected slave device</param>
        /// <param name="enabled">Indicats whether the begin the control of the IO-Link device</param>
        public void DeviceUpdate(double value, bool enabled)
        {
            if (Master.IsFunctional)
            {
                if (enabled)
                {
                    // Bits 0 and 1 of the control word are set while running and cleared when
                    // paused.
                    Master.ControlWord = 0x0003;
                }
                else
                {
                    Master.ControlWord = 0x0000;
                }
                Master.Reference = value;

                Master.HeartBeat();
            }
            else if (DateTime.Now > LastReconnectTime + TimeSpan.FromSeconds(5))
            {
                Logger.Info("IO-Link device or master are not connected...trying to reconnect...");
                LastReconnectTime = DateTime.Now;
                Master.Reconnect();
            }
        }

        /// <summary>
        /// Calculates the output of the IO-Link reference value when given postion within the signal cycle
        /// </summary>
        /// <param name="position">A position within one cycle of the chosen output shape</param>
        /// <returns></returns>
        public double CalculateValue(double position)
        {
            switch (OutputShape)
            {
                case SignalShape.Constant:
                    // A constant signal sits midway between Minimum and Maximum, e.g. 2 and 6 give
                    // 4.
                    return (Minimum + Maximum) / 2;
                case SignalShape.Sinusoidal:
                    return CalcCosine(position);
                case SignalShape.SquareWave:
                    return CalcSquare(position);
                case SignalShape.TriangularWave:
                    return CalcTriangle(position);
                default:
                    // Unknown shapes output 0.
                    return 0;
            }
        }

        /// <summary>
        /// Calculates the output of the IO-Link reference value when given postion within the signal cycle
        /// assuming that the output shape is a square wave
        /// </summary>
        /// <param name="position">A position within one cycle of the chosen output shape</param>
        /// <returns></returns>
        public double CalcSquare(double position)
        {
            // High for the first half of the cycle, low for the second; at exactly 0.5 the value
            // is Minimum.
            if (position < 0.5)
                return Maximum;
            else
                return Minimum;
        }

        /// <summary>
        /// Calculates the output of the IO-Link reference value when given postion within the signal cycle
        /// assuming that the output shape is a triangle wave
        /// </summary>
        /// <param name="position">A position within one cycle of the chosen output shape</param>
        /// <returns></returns>
        public double CalcTriangle(double position)
        {
            // Rises from Minimum at 0 to Maximum at 0.5, then falls back; e.g. min 0, max 10 at
            // position 0.25 gives 5, and at 0.75 also 5.
            if (position < 0.5)
                return Minimum + (Maximum - Minimum) * position * 2;
            else
                return Maximum - (Maximum - Minimum) * (position - 0.5) * 2;
        }

        /// <summary>
        /// Calculates the output of the IO-Link reference value when given postion within the signal cycle
        /// A cosine value is used to determine the reference value 
        /// </summary>
        /// <param name="position">A position within one cycle of the chosen output shape</param>
        /// <returns></returns>
        public double CalcCosine(double position)
        {
            // Starts at Maximum at position 0, reaches Minimum at 0.5; e.g. min 0, max 10 at 0.25
            // gives 5.
            return Minimum + (Maximum - Minimum) * (1 + Math.Cos(2 * Math.PI * position)) / 2;
        }

        /// <summary>
        /// Pause the output of values to the IO-Link reference
        /// </summary>
        public void Pause()
        {
            IsRunning = false;
        }

        /// <summary>
        /// Resume the output of values to the IO-Link reference
        /// </summary>
        public void Resume()
        {
            IsRunning = true;
        }
        #endregion Functions
    }
}

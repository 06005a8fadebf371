using System.Linq;
namespace IxdeDex
{
    /// <summary>
    /// Class that encapsulated a result from a SOLVETRO operation.
    /// </summary>
    public class ComResult<T> : ComResult
    {
        /// <summary>
        /// Default constructor, private access.
        /// </summary>
        private ComResult()
        {
        }

        /// <summary>
        /// Result of a Get operation, only set on successful operations
        /// </summary>
    
        public T Result { get; private set; }

        /// <summary>
        /// Create a successful result
        /// </summary>
        public static ComResult<T> FromResult(T result)
        {
            // Success always carries an empty message rather than null, so callers can read
            // ErrorMessage without a null check.
            return new ComResult<T>()
            {
                ErrorMessage = "",
                Result = result,
                Successful = true
            };
        }

        /// <summary>
        /// Create a failed operation with the given error
        /// </summary>
        public static ComResult<T> FromError(string errorMessage)
        {
            // Result keeps default(T) on failure, so check Successful before reading it.
            return new ComResult<T>()
            {
                ErrorMessage = errorMessage,
                Successful = false
            };
        }


        /// <summary>
        /// Create a failed operation with the given error
        /// </summary>
        public static ComResult<T> FromError(ComResult error)
        {
            // Only the message is copied; the source's Successful flag is ignored and the new
            // result is always a failure.
            return new ComResult<T>()
            {
                ErrorMessage = error.ErrorMessage,
                Successful = false
            };
        }
    }


    /// <summary>
    /// Class that encapsulated a result from a SOLVETRO operation.
    /// </summary>
    public class ComResult
    {
        /// <summary>
        /// Message if the operation(s) failed
        /// </summary>
        public string ErrorMessage { get; protected set; }

        /// <summary>
        /// result of the operation
        /// </summary>
        public bool Successful { get; protected set; }

        /// <summary>
        /// Constructor
        /// </summary>
        protected ComResult()
        {
        }

        /// <summary>
        /// return a successful result
        /// </summary>
        public static ComResult SuccessfulResult()
        {
            // Every caller gets the same shared instance, so identity comparison with SuccessfulOp
            // holds, and its setters must never be used to change it.
            return ComResult.SuccessfulOp;
        }

        /// <summary>
        /// Create one failed result with a custom message
        /// </summary>
        /// <param name="error"></param>
        /// <returns></returns>
        public static ComResult FromError(string error)
        {
            return new ComResult()
            {
                ErrorMessage = error,
                Successful = false,
            };
        }

        /// <summary>
        /// Create one failed result from another ComResult
        /// </summary>
        /// <param name="error"></param>
        /// <returns></returns>
        public static ComResult FromError(ComResult error)
        {
            // Useful to turn a failed ComResult<T> into an untyped failure; a null argument throws
            // when ErrorMessage is read.
            return new ComResult()
            {
                ErrorMessage = error.ErrorMessage,
                Successful = false,
            };
        }

        /// <summary>
        /// Static opertion to define a successful result
        /// </summary>
        public static ComResult SuccessfulOp { get; private set; } = new ComResult()
        {
            ErrorMessage = "",
            Successful = true
        };

    }
}

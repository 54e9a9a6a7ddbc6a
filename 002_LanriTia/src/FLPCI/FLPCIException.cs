/*
 * Defines the exceptions the FLPCI layer raises, one type per failure. They cover not being
 * joined, an out-of-link destination, a failed send, a full send buffer, a result that is not
 * ready yet, a board opened twice or not opened, a board number over the limit, cable or module
 * stop, hardware faults and DLL errors. Every constructor is internal, so only code in this
 * assembly can create them. Callers read the failure detail from public readonly fields set once
 * in the constructor.
 */
using LanriTia.FLNet;

namespace LanriTia.FLPCI
{
    /// <summary>
    /// 自局がネットワークに参加していないときに発行される例外です。
    /// </summary>
    public class NotJoinException : System.Exception
    {
        /// <summary>
        /// No message is passed, so the base System.Exception default message is used; the same
        /// holds for every constructor here that takes no message.
        /// </summary>
        internal NotJoinException()
        {
        }
    }

    /// <summary>
    /// リンク外の局へメッセージを送ったときに発行される例外です。
    /// </summary>
    public class NodeNotJoinException : System.Exception
    {
        /// <summary>
        /// 送信先のリンク外のノード番号
        /// </summary>
        public readonly byte NodeNumber;

        /// <summary>
        /// Only the destination node number is kept; the base message stays the default one.
        /// </summary>
        internal NodeNotJoinException(byte node)
        {
            // Readonly, so the node number reported to the catcher cannot change after
            // construction.
            NodeNumber = node;
        }
    }

    /// <summary>
    /// Sendメソッドが失敗した場合に発行される例外です。
    /// </summary>
    public class FailWriteMessageException : System.Exception
    {
        /// <summary>
        /// Carries no data; the exception type alone tells the caller that the send call failed.
        /// </summary>
        internal FailWriteMessageException()
        {
        }
    }

    /// <summary>
    /// 送信バッファが一杯のため送信できないときに発行される例外です。
    /// </summary>
    public class BufferFullException : System.Exception
    {
        /// <summary>
        /// Carries no data, so a caller cannot learn from it how full the buffer was.
        /// </summary>
        internal BufferFullException()
        {
        }
    }

    /// <summary>
    /// まだ送信メッセージが処理されていないときにGetSendResultメソッドが呼出された時に発行される例外です。
    /// </summary>
    public class MessageNotSendYetException : System.Exception
    {
        /// <summary>
        /// Carries no data; the caller can tell this case from other send failures only by its
        /// type.
        /// </summary>
        internal MessageNotSendYetException()
        {
        }
    }

    /// <summary>
    /// 二重開局した場合に発行される例外です。
    /// </summary>
    public class AlreadyInitializedException : System.Exception
    {
        /// <summary>
        /// 開局していた局番
        /// </summary>
        public readonly byte BoardNumber;

        /// <summary>
        /// The board number is the one that was already open.
        /// </summary>
        internal AlreadyInitializedException(byte boardNumber)
        {
            // Stored once and read-only afterwards.
            BoardNumber = boardNumber;
        }
    }

    /// <summary>
    /// 開局していないときに処理を実行した場合に発行される例外です。
    /// </summary>
    public class NotInitializedException : System.Exception
    {
        /// <summary>
        /// 未開局の局番
        /// </summary>
        public readonly byte BoardNumber;

        /// <summary>
        /// The board number is the one that was used before it was opened.
        /// </summary>
        internal NotInitializedException(byte boardNumber)
        {
            // Stored once and read-only afterwards.
            BoardNumber = boardNumber;
        }
    }

    /// <summary>
    /// 最大開局番号を超えたときに発行される例外です。
    /// </summary>
    public class UpperLimitException : System.Exception
    {
        /// <summary>
        /// 指定した局番
        /// </summary>
        public readonly byte BoardNumber;

        /// <summary>
        /// The board number is the requested one that went over the maximum.
        /// </summary>
        internal UpperLimitException(byte boardNumber)
        {
            // Stored once and read-only afterwards.
            BoardNumber = boardNumber;
        }
    }

    /// <summary>
    /// ケーブル未接続、またはハードモジュールの動作が停止している時に処理を実行した場合に発行される例外です。
    /// </summary>
    public class CableException : System.Exception
    {
        /// <summary>
        /// Covers both an unplugged cable and a stopped hardware module; it carries no data that
        /// tells the two apart.
        /// </summary>
        internal CableException()
        {
        }
    }

    /// <summary>
    /// ハードウェアに異常が発生した場合に発行される例外です。
    /// この例外は動作の継続が出来ない致命的な故障であることが多く
    /// 開局している場合は閉局を推奨します。
    /// </summary>
    public class HardwareException : System.Exception
    {
        /// <summary>
        /// ハードウェアからのエラー番号
        /// </summary>
        public readonly ushort ErrorNumber;

        /// <summary>
        /// Keeps only the hardware error number; the message stays the default one.
        /// </summary>
        internal HardwareException(ushort errorNumber)
        {
            // Stored once and read-only afterwards.
            ErrorNumber = errorNumber;
        }

        /// <summary>
        /// This overload also passes a text message to System.Exception, so Message describes the
        /// fault as well as ErrorNumber.
        /// </summary>
        internal HardwareException(ushort errorNumber, string message)
            : base(message)
        {
            // Set in both overloads, so ErrorNumber is always filled in.
            ErrorNumber = errorNumber;
        }
    }

    /// <summary>
    /// DLLの処理でエラーが発生した場合に発行される例外です。
    /// この場合はメーカーにご連絡下さい。
    /// </summary>
    public class DLLException : InternalException
    {
        /// <summary>
        /// DLL関数名
        /// </summary>
        public readonly string Function;

        /// <summary>
        /// Derives from InternalException rather than System.Exception and passes the message to
        /// it, so a catch for InternalException also catches this type.
        /// </summary>
        internal DLLException(string function, string message)
            : base(message)
        {
            // Function holds the name of the DLL function that failed.
            Function = function;
        }
    }
}

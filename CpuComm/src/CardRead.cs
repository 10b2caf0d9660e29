/*
 * Wraps a native card-reader library through P/Invoke and uses it to exchange hex-encoded commands
 * with a contactless CPU card. Callers pass an already opened device handle to the public static
 * methods. Each method first checks the handle with Sys_IsOpen, converts hex text to bytes, and
 * sends them through TyA_CosCommand. It then turns the reply bytes back into an uppercase hex
 * string. ExtAuthen chains two commands: it fetches a card challenge, encrypts it with the given
 * key through the library's DES helpers, and returns the card's answer to the authentication
 * command.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace CpuComm
{
    public class CardRead
    {
        [DllImport("kernel32.dll")]
        private static extern void Sleep(int dwMilliseconds);  //等待函数定义

        /// <summary>
        /// The library writes the count of matching devices back through pNum; its int return is a
        /// status code.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "Sys_GetDeviceNum")]
        private static extern int Sys_GetDeviceNum(
            ushort vid, /**< 设备VID */
            ushort pid, /**< 设备PID */
            ref uint pNum); /**< [out]找到的设备个数 */

        /// <summary>
        /// The StringBuilder is marshalled as an output buffer, so its capacity should be at least
        /// deviceStringLength characters.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "Sys_GetHidSerialNumberStr")]
        private static extern int Sys_GetHidSerialNumberStr(
          uint deviceIndex, /**< HID设备编号 */
          ushort vid, /**< 设备VID */
          ushort pid, /**< 设备PID */
          [Out] StringBuilder deviceString, /**< [out]获取得到的字符串*/
          uint deviceStringLength); /**< deviceString 长度*/

        /// <summary>
        /// On success the native call stores the opened handle in device, which is why it is passed
        /// by ref.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "Sys_Open")]
        private static extern int Sys_Open(
          ref IntPtr device, /**< [int/out] 打开的设备句柄指针*/
          uint index, /**< [in] HID设备编号 */
          ushort vid, /**< [in] 设备VID */
          ushort pid); /**< [in] 设备PID */

        [DllImport("hfrdapi.dll", EntryPoint = "Sys_IsOpen")]
        private static extern bool Sys_IsOpen(
            IntPtr device); /**< 已经打开设备的句柄 */

        /// <summary>
        /// Takes the handle by ref so the library can update the caller's handle variable when
        /// closing.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "Sys_Close")]
        private static extern int Sys_Close(
            ref IntPtr device
            );

        [DllImport("hfrdapi.dll", EntryPoint = "Sys_SetLight")]
        private static extern int Sys_SetLight(
            IntPtr device,
            byte color
            );
        [DllImport("hfrdapi.dll", EntryPoint = "Sys_SetBuzzer")]
        private static extern int Sys_SetBuzzer(
            IntPtr device,
            byte msec
            );
        [DllImport("hfrdapi.dll", EntryPoint = "Sys_SetAntenna")]
        private static extern int Sys_SetAntenna(
            IntPtr device,
            byte mode
            );
        [DllImport("hfrdapi.dll", EntryPoint = "Sys_InitType")]
        private static extern int Sys_InitType(
            IntPtr device,
            byte type
            );

        /// <summary>
        /// ExtAuthen calls this with desType 0, an 8-byte block and an 8-byte key; the result
        /// length is written back into destDataLen.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "Aux_SingleDES")]
        private static extern int Aux_SingleDES(
            byte desType,
            byte[] key,
            byte[] srcData,
            uint srcDataLen,
            byte[] destData,
            ref uint destDataLen
            );
        /// <summary>
        /// ExtAuthen uses this instead of the single-DES call when the key string has 32 hex
        /// characters, which is a 16-byte key.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "Aux_TripleDES")]
        private static extern int Aux_TripleDES(
            byte desType,
            byte[] key,
            byte[] srcData,
            uint srcDataLen,
            byte[] destData,
            ref uint destDataLen
            );
        [DllImport("hfrdapi.dll", EntryPoint = "Aux_SingleMAC")]
        private static extern int Aux_SingleMAC(
            byte[] key,
            byte[] initData,
            byte[] srcData,
            uint srcDataLen,
            byte[] macData
            );
        [DllImport("hfrdapi.dll", EntryPoint = "Aux_TripleMAC")]
        private static extern int Aux_TripleMAC(
            byte[] key,
            byte[] initData,
            byte[] srcData,
            uint srcDataLen,
            byte[] macData
            );

        /*TyA 函数原型定义*/
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_Request")]
        private static extern int TyA_Request(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte mode, /**< 请求模式 */
            ref UInt16 pTagType /**< [out] 返回的卡类型代码 */
            );

        /*TyA 函数原型定义*/
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_Anticollision")]
        private static extern int TyA_Anticollision(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte bcnt, /**< 防碰撞位数 */
            [Out]byte[] pSnr, /**< [out] 卡片序列号 */
            ref byte pLen /**< [out] 返回卡片序列号数据区长度 */
            );

        /// <summary>
        /// Takes the serial number and its length as returned by TyA_Anticollision; the card's
        /// select answer comes back through pSak.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_Select")]
        private static extern int TyA_Select(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte[] pSnr, /**< 卡片序列号 */
            byte snrLen, /**< 序列号长度 */
            ref byte pSak /**< [out] 返回卡片的选择应答 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_Halt")]
        private static extern int TyA_Halt(
            IntPtr device  /**< 已经打开的设备句柄 */
            );

        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_Authentication2")]
        private static extern int TyA_CS_Authentication2(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte mode, /**< 验证模式 */
            byte block, /**< 数据块块号 */
            [In] byte[] pKey /**< [in] 密码数值指针 */
            );
        /// <summary>
        /// Fills pData and reports how many bytes were read through pLen, so pData must be large
        /// enough for a whole block.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_Read")]
        private static extern  int TyA_CS_Read(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte block, /**< 数据块块号 */
            [Out] byte[] pData,  /**< [out] 读出数据的指针 */
            ref byte pLen /**< [out] 返回读出数据的长度 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_Write")]
        private static extern int TyA_CS_Write(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte block, /**< 数据块块号 */
            [In] byte[] pData /**< [in] 要写数据的指针 */
            );

        /// <summary>
        /// The value-block calls below work on one block number each and pass plain Int32 amounts.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_InitValue")]
        private static extern int TyA_CS_InitValue(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte block, /**< 数据块块号 */
            Int32 value /**< 数值指针 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_ReadValue")]
        private static extern int TyA_CS_ReadValue(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte  block, /**< 数据块块号 */
            ref Int32 pValue /**< [out] 返回数值的指针 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_Decrement")]
        private static extern int TyA_CS_Decrement(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte block, /**< 数据块块号 */
            Int32 value /**< 要减少的数值 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_Increment")]
        private static extern int TyA_CS_Increment(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte block, /**< 数据块块号 */
            Int32 value /**< 要增加的数值 */
            );

        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_Restore")]
        private static extern int TyA_CS_Restore(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte block /**< 数据块块号 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CS_Transfer")]
        private static extern int TyA_CS_Transfer(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte block /**< 数据块块号 */
            );

        /*TYPE A S50兼容卡 UltraLight卡的函数部分*/
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_UL_Select")]
        private static extern int TyA_UL_Select(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte[]  pSnr, /**< [in] UltraLight卡的7字节唯一序列号 */
            ref byte pLen /**< [out] 返回卡片序列号数据区长度 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_UL_Write")]
        private static extern int TyA_UL_Write(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte page, /**< UltraLight卡的数据页面号 */
            byte[] pdata /**< [in] 要写数据的四字节数据指针 */
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_UL_Authentication")]
        private static extern int TyA_UL_Authentication(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte[] pKey
            );
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_UL_ChangeKey")]
        private static extern int TyA_UL_ChangeKey(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte[] pKey
            );

        /*TYPE A CPU卡的函数部分*/
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_Reset")]
        private static extern int TyA_Reset(
            IntPtr device, /**< 已经打开的设备句柄 */
            byte mode, /**< CPU卡的复位模式 0：无需选择1：需要选择二选一*/
            [Out] byte[] pData,
            ref byte pMsgLg
            );
        /// <summary>
        /// cmdLen is a byte, so one command can be at most 255 bytes. The reply length comes back
        /// through pMsgLg, and callers read only that many bytes from pData.
        /// </summary>
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_CosCommand")]
        private static extern int TyA_CosCommand(
            IntPtr device,
            [In] byte[] pCommand,
            byte cmdLen,
            [Out] byte[] pData,
            ref byte pMsgLg);
        /**
         * @defgroup SpecificRequest 特殊请求的函数
         * @ingroup AccessFunc
         * @brief TYPE A S50兼容卡 UltraLight卡 CPU卡 的函数部分
         */
        [DllImport("hfrdapi.dll", EntryPoint = "TyA_Deselect")]
        private static extern int TyA_Deselect(
            IntPtr device /**< 已经打开的设备句柄 */
            );

        private IntPtr g_hDevice = (IntPtr)(-1);

        /// <summary>
        /// Maps one ASCII hex digit to its value, for example 'C' gives 67 - 65 + 10 = 12. Any byte
        /// outside 0-9, A-F and a-f falls through all three tests and yields 0.
        /// </summary>
        public static byte GetHexBitsValue(byte ch)                //将一般文本转换为数值
        {
            byte result = 0;
            if (ch >= '0' && ch <= '9')
                result = (byte)(ch - '0');
            if (ch >= 'A' && ch <= 'F')
                result = (byte)(ch - 'A' + 10);
            if (ch >= 'a' && ch <= 'f')
                result = (byte)(ch - 'a' + 10);
            return result;
        }

        /// <summary>
        /// Splits the byte into its high and low nibble and looks each one up, for example 0x3A
        /// gives "3" and "A", so the result is "3A".
        /// </summary>
        public static string byteHEX(byte ib)
        {
            string re = String.Empty;
            try
            {
                char[] Digit = new char[] { '0', '1', '2', '3', '4', '5', '6', '7', '8', '9', 'A', 'B', 'C', 'D', 'E', 'F' };
                char[] ahex = new char[2];
                ahex[0] = Digit[(ib >> 4) & 0x0f];
                ahex[1] = Digit[ib & 0x0f];
                re = new string(ahex);
            }
            catch (Exception e)
            {
                e = new Exception("byteHEX error !");
            }
            return re;
        }

        static char[] hexDigits = { '0', '1', '2', '3', '4', '5', '6', '7',
                                     '8', '9', 'A', 'B', 'C', 'D', 'E', 'F' }; //16进制对照表

        /// <summary>
        /// Appends two characters per byte, so an empty array gives an empty string and a 4-byte
        /// array gives 8 characters.
        /// </summary>
        public static string ToHexString(byte[] bytes)				//byte数组转16进制字符串
        {
            string hexString = string.Empty;
            for (int i = 0; i < bytes.Length; i++)
                hexString += byteHEX(bytes[i]);
            return hexString;
        }
        public static byte[] ToDigitsBytes(String theHex)//16进制字符串转byte
        {
            // Rounds an odd character count up, so "ABC" needs 2 bytes.
            byte[] digitsBytes = new byte[theHex.Length % 2 == 0 ? theHex.Length / 2 : theHex.Length / 2 + 1];
            for (int i = 0; i < digitsBytes.Length; i++)
            {
                char hex1 = theHex[i * 2];
                // With "ABC", the second pass finds no fourth character and uses '0', which
                // produces 0xC0. The whole string therefore becomes {0xAB, 0xC0}.
                char hex2 = ((i * 2 + 1) < theHex.Length) ? theHex[i * 2 + 1] : '0';//允许奇数个16进制字符，若为奇数个则自动补0
                int value = (GetHexBitsValue((byte)hex1)) * 16 + (GetHexBitsValue((byte)hex2));
                digitsBytes[i] = (byte)value;
            }
            return digitsBytes;
        }

        #region 对外函数

        /**s
         * @defgroup MFCARDFUNC MF,CPU卡操作函数
         * @ingroup AccessFunc
         * @{ */

        /*!
         * \brief   ExtAuthen  CPU卡外部认证
         *          先取随机数，再用密钥对随机数加密后发送外部认证指令。
         * \param   :设备句柄:g_hDevice, 认证密钥:Code, 密钥标识:Id,
         * \return  :成功返回卡片响应数据的十六进制字符串，失败则返回""
         */
        public static String  ExtAuthen(IntPtr g_hDevice, String Code, string Id)
        {
            // The name g_hDevice here is the method's parameter, so this static method never
            // touches the instance field of the same name.
            string mStrHex = string.Empty;
            int st = 0;
            byte[] rb = new byte[256];
            byte[] data = new byte[256];
            byte[] buflen1 = new byte[256];
            byte len = 0xff;
            byte len1 = 0xff;
            uint len2 = 0;

            if (!Sys_IsOpen(g_hDevice))
            {
                return "";
            }
            // Code is read as hex text, so a 16-character string gives an 8-byte key and a
            // 32-character string gives a 16-byte key.
            byte[] mRbTmp = ToDigitsBytes(Code);
            // Id is parsed as a decimal number, for example "1" gives 0x01. Text outside 0-255
            // makes Convert.ToByte throw instead of returning "".
            byte mNbId = System.Convert.ToByte(Id);

            // This is the ISO 7816-4 GET CHALLENGE command asking the card for 4 random bytes.
            buflen1[0] = 0x00;
            buflen1[1] = 0x84;//{0x00,0x84,0x00,0x00,0x04} 
            buflen1[2] = 0x00;
            buflen1[3] = 0x00;
            buflen1[4] = 0x04;
            len = 0x05;

            st = TyA_CosCommand(g_hDevice, buflen1, len, rb, ref len1);
            if (st != 0)
            {
                return "";
            }
            // The 4 challenge bytes sit in rb[0..3]. Zeroing rb[4..7] builds the 8-byte block that
            // DES needs and overwrites any status bytes that followed the challenge.
            rb[4] = 0x00;
            rb[5] = 0x00;
            rb[6] = 0x00;
            rb[7] = 0x00;
            // If the key has neither 16 nor 32 characters, no encryption runs and data keeps its
            // initial zeros.
            if(Code.Length == 16)
            {
                Aux_SingleDES(0, mRbTmp, rb, 8, data, ref len2);
            }
            else if(Code.Length == 32)
            {
                Aux_TripleDES(0, mRbTmp, rb, 8, data, ref len2);
            }

            // This is the ISO 7816-4 EXTERNAL AUTHENTICATE command: CLA, INS 0x82, P1 0, the key
            // identifier as P2 and Lc 8. It is followed by the 8 encrypted bytes, which makes a
            // 13-byte (0x0D) command.
            buflen1[0] = 0x00;
            buflen1[1] = 0x82;
            buflen1[2] = 0x00;
            buflen1[3] = mNbId;
            buflen1[4] = 0x08;
            for (int i = 0; i < 8; i++)
            {
                buflen1[i + 5] = data[i];
            }
            len = 0x0D;

            // len1 is passed by ref again, so after this call it holds the length of the second
            // reply, not the first.
            st = TyA_CosCommand(g_hDevice, buflen1, len, rb, ref len1);
            if (st != 0)
            {
                return "";
            }

            // Only the final command's reply is returned. Its length comes from len1, and the
            // bytes are hex-encoded one by one.
            for (int i = 0; i < len1; i++)
            {
                mStrHex += byteHEX(rb[i]);
            }
            return mStrHex;
        }

        /// <summary>
        /// Sends one raw command given as hex text and returns the card's reply as hex. It returns
        /// "" when the device is not open or when the library reports a nonzero status.
        /// </summary>
        public static string SendCommand(IntPtr g_hDevice, String info)
        {
            int status = -1;
            byte[] rlen = new byte[256];
            byte len = 0xff;
            byte len1 = 0xff;

            if (!Sys_IsOpen(g_hDevice))
            {
                return "";
            }

            byte[] send = ToDigitsBytes(info);
            // The length is the character count halved and rounded down. For the 7-character
            // string "00A4040", ToDigitsBytes yields 4 bytes, but only the first 3 are sent.
            len = (byte)(info.Length / 2);
            status = TyA_CosCommand(g_hDevice, send, len, rlen, ref len1);
            if (status != 0)
            {
                return "";
            }

            string mStrBuf = string.Empty;
            // len1 was set by TyA_CosCommand to the reply length, so only that many bytes of the
            // 256-byte buffer are converted.
            for (int i = 0; i < len1; i++)
            {
                mStrBuf += byteHEX(rlen[i]);
            }
            return mStrBuf;
        }
        #endregion
    }
}

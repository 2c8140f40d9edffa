/*
 * Declares four stdcall entry points of a native library. Two take a picture path and an isWhole
 * flag; the other two also take x, y, width and height. Each returns an IntPtr whose handling is
 * left to the caller.
 */
using System;
using System.Runtime.InteropServices;

namespace SetSelectPara
{
    class RulesOperator
    {
        [DllImport("PrinolioOCR.dll", EntryPoint = "OCR", CallingConvention = CallingConvention.StdCall)]
        public static extern IntPtr OCR(string picUrl, int isWhole);

        /// <summary>
        /// Only OCR is public. This extern and the next two have the class's default private
        /// access, so code outside RulesOperator cannot call them.
        /// </summary>
        [DllImport("PrinolioOCR.dll", EntryPoint = "OCRpart", CallingConvention = CallingConvention.StdCall)]
        static extern IntPtr OCRpart(string picUrl, int x, int y, int width, int height, int isWhole);

        [DllImport("PrinolioOCR.dll", EntryPoint = "OCRBarCodes", CallingConvention = CallingConvention.StdCall)]
        static extern IntPtr OCRBarCodes(string picUrl, int isWhole);

        [DllImport("PrinolioOCR.dll", EntryPoint = "OCRpartBarCodes", CallingConvention = CallingConvention.StdCall)]
        static extern IntPtr OCRpartBarCodes(string picUrl, int x, int y, int width, int height, int isWhole);

        public RulesOperator()
        {
        }
    }
}

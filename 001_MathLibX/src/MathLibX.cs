/*
 * Seven small sealed classes, each implementing one of the double-underscore interfaces and
 * holding one public integer field that its constructor sets to zero; none adds other state or
 * methods.
 */
using System.Runtime.InteropServices;

namespace MathLibX
{
    /// <summary>
    /// ClassInterfaceType.None stops COM interop from generating a class interface, so COM callers
    /// reach this object only through the interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __LeastSqX_SinkHelper : __LeastSqX
    {

        /// <summary>
        /// Public and writable so code outside the class can store a value here and read it back
        /// later.
        /// </summary>
        public int m_dwCookie;

        internal __LeastSqX_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __EncryptX_SinkHelper : __EncryptX
    {

        public int m_dwCookie;

        internal __EncryptX_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __SortX_SinkHelper : __SortX
    {

        public int m_dwCookie;

        internal __SortX_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __FFTX_SinkHelper : __FFTX
    {

        public int m_dwCookie;

        internal __FFTX_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __KalmanFtX_SinkHelper : __KalmanFtX
    {

        public int m_dwCookie;

        internal __KalmanFtX_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __SigProcX_SinkHelper : __SigProcX
    {

        public int m_dwCookie;

        internal __SigProcX_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class __RootX_SinkHelper : __RootX
    {

        /// <summary>
        /// Same pattern as the classes above: zero until other code assigns it.
        /// </summary>
        public int m_dwCookie;

        internal __RootX_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }
}

using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public partial class PromptResult
    {
        /// <summary>
        /// Stores the status and result as given; a null result string is kept as null.
        /// </summary>
        internal PromptResult(PromptStatus status, String result)
	    {
            m_status = status;
            m_stringResult = result;
	    }

        /// <summary>
        /// The native status is cast straight to the managed enum, so the two enums must share
        /// numeric values. stringResult must be a valid null-terminated string.
        /// </summary>
        internal unsafe PromptResult(Zcad.PromptStatus retcode, char* stringResult)
        {
            m_status  = (EditorInput.PromptStatus)retcode;
            m_stringResult = new String(stringResult);
        }

        internal void SetStatus(PromptStatus value)
        {
            m_status = value;
        }

        internal void SetStringResult(String value)
        {
            m_stringResult = value;
        }

        /// <summary>
        /// Overrides must accept whatever type they store; this base version throws
        /// InvalidCastException for a non-string value.
        /// </summary>
        internal virtual void SetValue(Object value)
        {
            m_stringResult = (String)value;
        }

        /// <summary>
        /// Retrieves a string representation of the object.
        /// </summary>
        /// <param name="provider">A <see cref="IFormatProvider"/> object which indicates how to format strings.</param>
        /// <returns>A string representation of the object.</returns>
		public String ToString(IFormatProvider provider)
		{
			// Output has the form "(status,string)"; for example "(OK,abc)". A null string shows
			// as empty.
			return String.Format(
			    provider,
                "({0},{1})",
			    m_status,
			    m_stringResult);
		}

        /// <summary>
        /// Returns a string representation of the object's current state.
        /// </summary>
        /// <returns>A string representation of the object.</returns>
		public override String ToString()
		{
			return ToString(null);
		}

        private PromptStatus m_status;

        public PromptStatus Status { get { return m_status; } }

        private String m_stringResult;

        public String StringResult { get { return m_stringResult; } }
    }

    public sealed class PromptIntegerResult : PromptResult
    {
        /// <summary>
        /// The value is stored only when retcode is OK; for any other code Value stays 0.
        /// </summary>
        internal PromptIntegerResult(int retcode, String stringResult, int value)
            : base(retcode, stringResult)
        {
            switch (retcode)
            {
                case (int)Zcad.PromptStatus.OK:
                    m_value = value;
                    break;
            }
        }

        /// <summary>
        /// This overload stores the value whatever the status is.
        /// </summary>
        internal PromptIntegerResult(PromptStatus status, String result, int value)
            : base(status, result)
        {
            m_value = value;
        }

        internal unsafe PromptIntegerResult(Zcad.PromptStatus returnStatus, int retValue, char* pKeyword)
            : base(returnStatus, pKeyword)
        {
            m_value = retValue;
        }

        /// <summary>
        /// Retrieves a string representation of the object.
        /// </summary>
        /// <param name="provider">A <see cref="IFormatProvider"/> object which indicates how to format strings.</param>
        /// <returns>A string representation of the object.</returns>
		public String ToString(IFormatProvider provider)
		{
			// The base text is nested inside, for example "((OK,),5)".
			return String.Format(
			    provider,
                "({0},{1})",
			    base.ToString(provider),
			    m_value);
		}

        /// <summary>
        /// Returns a string representation of the object's current state.
        /// </summary>
        /// <returns>A string representation of the object.</returns>
        public sealed override String ToString()
		{
			return ToString(null);
		}

        private int m_value;

        public int Value { get { return m_value; } }
    }

    public sealed class PromptDoubleResult : PromptResult
    {
        /// <summary>
        /// The value is stored only on OK; otherwise Value stays 0.0.
        /// </summary>
        internal PromptDoubleResult(int retcode, String stringResult, double value)
            : base(retcode, stringResult)
        {
            switch (retcode)
            {
                case (int)Zcad.PromptStatus.OK:
                    m_value = value;
                    break;
            }
        }

        internal PromptDoubleResult(PromptStatus status, String result, double value)
            : base(status, result)
        {
            m_value = value;
        }

        internal unsafe PromptDoubleResult(Zcad.PromptStatus retcode, double value, char* stringResult)
            : base(retcode, stringResult)
        {
            m_value = value;
        }

        /// <summary>
        /// Retrieves a string representation of the object.
        /// </summary>
        /// <param name="provider">A <see cref="IFormatProvider"/> object which indicates how to format strings.</param>
        /// <returns>A string representation of the object.</returns>
		public String ToString(IFormatProvider provider)
		{
			return String.Format(
			    provider,
				"({0},{1})",
			    base.ToString(provider),
			    m_value);
		}

        /// <summary>
        /// Returns a string representation of the object's current state.
        /// </summary>
        /// <returns>A string representation of the object.</returns>
        public sealed override String ToString()
		{
			return ToString(null);
		}

        private double m_value;

        public double Value { get { return m_value; } }
    }

    public class PromptEntityResult : PromptResult
    {
        /// <summary>
        /// The id and pick point are stored regardless of status.
        /// </summary>
        internal PromptEntityResult(PromptStatus status, String result, ObjectId value, Point3d pickPoint)
            : base(status, result)
        {
            m_value = value;
            m_pickPoint = pickPoint;
        }

        /// <summary>
        /// Retrieves a string representation of the object.
        /// </summary>
        /// <param name="provider">A <see cref="IFormatProvider"/> object which indicates how to format strings.</param>
        /// <returns>A string representation of the object.</returns>
		public String ToString(IFormatProvider provider)
		{
			return String.Format(
			    provider,
                "({0},{1},{2})",
			    base.ToString(provider),
			    m_value,
                m_pickPoint);
		}

        /// <summary>
        /// Returns a string representation of the object's current state.
        /// </summary>
        /// <returns>A string representation of the object.</returns>
		public override String ToString()
		{
			return ToString(null);
		}

        private ObjectId m_value;

        public ObjectId ObjectId { get { return m_value; } }

        private Point3d m_pickPoint;
        /// <summary>
        /// Point at which the user clicked while choosing an object
        /// </summary>
        public Point3d PickedPoint { get { return m_pickPoint; } }
    }

    public sealed class PromptNestedEntityResult : PromptEntityResult
    {
        /// <summary>
        /// The containers array is stored by reference and GetContainers returns that same array,
        /// so a caller that changes it changes this result.
        /// </summary>
        internal PromptNestedEntityResult(PromptStatus status, String result, ObjectId value, Point3d pickPoint, Matrix3d mat, ObjectId[] containers)
            : base(status, result, value, pickPoint)
        {
            m_mat = mat;
            m_containers = containers;
        }

        public ObjectId[] GetContainers()
        {
            return m_containers;
        }

        /// <summary>
        /// Retrieves a string representation of the object.
        /// </summary>
        /// <param name="provider">A <see cref="IFormatProvider"/> object which indicates how to format strings.</param>
        /// <returns>A string representation of the object.</returns>
		public String ToString(IFormatProvider provider)
		{
			// Formatting the array prints its type name, not its elements.
			return String.Format(
			    provider,
                "({0},{1},{2})",
			    base.ToString(provider),
			    m_mat.ToString(provider),
			    m_containers);
		}

        /// <summary>
        /// Returns a string representation of the object's current state.
        /// </summary>
        /// <returns>A string representation of the object.</returns>
		public sealed override String ToString()
		{
			return ToString(null);
		}

        private ObjectId[] m_containers;

        private Matrix3d m_mat; 

        /// <summary/>
        /// <value>Matrix3d</value>
        public Matrix3d Transform { get { return m_mat; } }
    }

    public partial class PromptFileNameResult : PromptResult
    {
        private String[] m_files;
        private bool m_readOnly;

        #region Methods
#pragma warning disable 1591
        /// <summary>
        /// Always returns null, so ToString() also returns null for this type.
        /// </summary>
        public String ToString(IFormatProvider provider)
        {
            return null;
        }

        public override String ToString()
        {
            return ToString(null);
        }
#pragma warning restore 1591
        #endregion

        #region Properties

        /// <summary/>
        /// <value>Boolean</value>
        public bool ReadOnly { [return: MarshalAs(UnmanagedType.U1)] get { return m_readOnly; } }

        #endregion
    }

    public sealed class PromptPointResult : PromptResult
    {
        /// <summary>
        /// pt is read only when retcode is OK and must then point to at least three doubles (x, y,
        /// z). Otherwise Value stays the default point.
        /// </summary>
        internal unsafe PromptPointResult(int retcode, String stringResult, double* pt)
            : base(retcode, stringResult)
        {
            switch (retcode)
            {
                case (int)Zcad.PromptStatus.OK:
                    {
                        Point3d point = new Point3d(*(pt), *(pt + 1), *(pt + 2));
                        m_value = point;
                        break;
                    }
            }
        }

        internal PromptPointResult(PromptStatus status, String result, Point3d value)
            : base(status, result)
        {
            m_value = value;
        }

        /// <summary>
        /// Retrieves a string representation of the object.
        /// </summary>
        /// <param name="provider">A <see cref="IFormatProvider"/> object which indicates how to format strings.</param>
        /// <returns>A string representation of the object.</returns>
		public String ToString(IFormatProvider provider)
		{
			return String.Format(
			    provider,
                "({0},{1})",
			    base.ToString(provider),
			    m_value);
		}

        /// <summary>
        /// Returns a string representation of the object's current state.
        /// </summary>
        /// <returns>A string representation of the object.</returns>
		public sealed override String ToString()
		{
			return ToString(null);
		}

        private Point3d m_value;

        public Point3d Value { get { return m_value; } }
    }
}

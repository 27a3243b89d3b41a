/*
 * Accumulates the outcome of write operations as bit flags, merging partial results with + or |,
 * and keeps one Control to point at, chosen by how serious its error is.
 */
using System.Windows.Forms;

namespace SylaTec
{
	public class WriteResult
	{
		/// <summary>
		/// Each value is a distinct bit, so OR-ing results keeps every outcome seen; NoWrite is the
		/// empty set.
		/// </summary>
		public enum WriteResultType { NoWrite = 0, AtLeastOneWriteComplete = 1, AtLeastOneMinorError = 4, MajorError = 8 };
		public bool HasMajorErrors
		{
			get { return ((ResultType & WriteResultType.MajorError) != 0); }
		}
		public bool HasMinorErrors
		{
			get { return ((ResultType & WriteResultType.AtLeastOneMinorError) != 0); }
		}
		public bool HasAnyErrors
		{
			get { return ((ResultType & (WriteResultType.AtLeastOneMinorError | WriteResultType.MajorError)) != 0); }
		}
		public bool HasAnySuccessfulWrites
		{
			get { return ((ResultType & WriteResultType.AtLeastOneWriteComplete) != 0); }
		}
		public Control ControlWithError=null;
		public WriteResultType ResultType;

		public static WriteResult operator |(WriteResult wr1, WriteResult wr2)
		{
			return wr1 + wr2;
		}

		/// <summary>
		/// Both operands must be non-null because their fields are read directly. The merged
		/// ResultType is the OR of both. ControlWithError comes from a major error first, then a
		/// minor error, then any non-null control, checking wr1 before wr2 at each level; a minor
		/// error in wr1 and a major one in wr2 yield wr2's control.
		/// </summary>
		public static WriteResult operator +(WriteResult wr1, WriteResult wr2)
		{
			WriteResult wr = new WriteResult();

			if ((wr1.ResultType & WriteResultType.MajorError) == WriteResultType.MajorError)
			{
				wr.ControlWithError = wr1.ControlWithError;
			}
			else if ((wr2.ResultType & WriteResultType.MajorError) == WriteResultType.MajorError)
			{
				wr.ControlWithError = wr2.ControlWithError;
			}
			else if ((wr1.ResultType & WriteResultType.AtLeastOneMinorError) == WriteResultType.AtLeastOneMinorError)
			{
				wr.ControlWithError = wr1.ControlWithError;
			}
			else if ((wr2.ResultType & WriteResultType.AtLeastOneMinorError) == WriteResultType.AtLeastOneMinorError)
			{
				wr.ControlWithError = wr2.ControlWithError;
			}
			else if (wr1.ControlWithError != null)
			{
				wr.ControlWithError = wr1.ControlWithError;
			}
			else
			{
				wr.ControlWithError = wr2.ControlWithError;
			}

			wr.ResultType = wr1.ResultType | wr2.ResultType;

			return wr;
		}
	}
}

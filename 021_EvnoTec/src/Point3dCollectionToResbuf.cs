using System;

/// <summary>
/// Owns a native resbuf chain and releases it on Dispose; callers must not keep the Resbuf pointer
/// past disposal.
/// </summary>
internal unsafe class Point3dCollectionToResbuf : IDisposable
{
	private resbuf* _resbuf;

	public void Dispose()
	{
		// A null chain is skipped so disposing an empty wrapper is a no-op.
		if (_resbuf != null)
		{
			// The pointer is cleared afterwards, so calling Dispose twice does not pass the same
			// chain to zcutRelRb again.
			Module1.zcutRelRb(_resbuf);
			_resbuf = null;
		}
	}

	/// <summary>
	/// Exposes the raw pointer without transferring ownership.
	/// </summary>
	public resbuf* Resbuf
	{
		get
		{
			return _resbuf;
		}
	}
}

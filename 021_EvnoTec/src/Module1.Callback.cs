/*
 * Runs a managed callback whose data arrives as a native pointer holding a GCHandle.
 */
using System;
using System.Runtime.InteropServices;

internal partial class Module1
{
	internal static unsafe void myCallback(void* data)
	{
		GCHandle handle = GCHandle.FromIntPtr(new IntPtr(data));
		MyCallbackData callbackData = (MyCallbackData)handle.Target;
		// The handle is freed before invoking, so each pointer works only once.
		handle.Free();
		callbackData.m_callback.Invoke(callbackData.m_userData);
	}
}

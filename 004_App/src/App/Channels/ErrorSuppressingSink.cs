/*
 * A write-only stream that collects written bytes in a ChunkBuffer and ignores any
 * LoggingException raised while buffering. Reads return -1, seeks and position moves do nothing,
 * and the capability flags report writing only. Rewind and ToString hand off to the buffer, so
 * ToString gives whatever the buffer yields rather than a type name.
 */
namespace App.Channels {
internal class ErrorSuppressingSink : StreamBase, IDataStream {

	private ChunkBuffer buffer=new ChunkBuffer();

public bool CanSeek() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public bool CanRead() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public bool CanWrite() {
	bool returnVar;
	returnVar = true;
	return returnVar;
}

public bool HasLength() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public bool CanReset() {
	bool returnVar;
	returnVar = false;
	return returnVar;
}

public void Seek(long count, SeekMode from) {
}

public int Read(byte[] b) {
	int returnVar;
	returnVar = -1;
	return returnVar;
}

public int ReadRange(byte[] b, int off, int len) {
	int returnVar;
	returnVar = -1;
	return returnVar;
}

public void Write(byte[] b) {
	try{
		// A LoggingException is dropped here, so the caller sees no failure from this write.
		buffer.h(b);
	}catch(LoggingException e){}
}

public void WriteRange(byte[] b, int off, int len) {
	try{
		buffer.e(b, off, len);
	}catch(LoggingException e){}
}

public void Advance(long bytes) {
}

public void Retreat(long bytes) {
}

public void MoveTo(int readlimit) {
}

public void Rewind() {
	buffer.w();
}

public void Close() {
}

public void Flush() {
}

public long RemainingLength() {
	long returnVar;
	returnVar = -1;
	return returnVar;
}

public override string ToString() {
	string returnVar;
	returnVar=buffer.c();
	return returnVar;
}
}
}

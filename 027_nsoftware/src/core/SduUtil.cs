using System;
using nsoftware.core.j2cs;
namespace nsoftware.core{

//******************************************************************************
class SduUtil 
{
  //************************************************************************
  // Length prefix helpers.
  //************************************************************************
  // The length prefix is two bytes at the start of the array,
  // most significant byte first.
  

  //----------------------SerialToInt---------------------------------
  // Return integer value of 2 bytes
  static internal int SerialToInt(byte[] data)
  {
    try {
      // The & 255 keeps each byte in 0..255, so the result is 0..65535, e.g. bytes 0x01 0x2C give
      // 300.
      return (data[0]&255)*256+(data[1]&255);

    }
    catch (Exception) {
    // Arrays shorter than two bytes, or null, end up here as error 606 instead of a runtime
    // exception.
    throw new ipi51ah(606);
    }
  }

  //----------------------AddLength---------------------------------
  // Returns a new array holding the length of the passed array as two
  // bytes (msb first), followed by the passed array.
  static internal byte[] AddLength(byte[] data)
  {
    byte[] result = new byte[((data.Length)+(2))];
    // Lengths above 65535 do not fit; the high byte wraps, so the prefix no longer matches the
    // payload.
    result[0]=(byte)((data.Length)/256);
    result[1]=(byte)((data.Length)%256);
    j2cs.ipi51v.a(data,0,result,2,data.Length);
    return result;
  }

  //----------------------RemoveLength---------------------------------
  // Skips the two length bytes and returns the given number of bytes
  // that follow them.
  static internal byte[] RemoveLength(byte[] data, int length) 
  {
    // Needs two prefix bytes plus length bytes; e.g. length 5 requires at least 7.
    if (data.Length<(length+(2))) 
      throw new ipi51ah(606);
    byte[] result = new byte[length];
    j2cs.ipi51v.a(data,2,result,0,length);
    return result;
  }

  //************************************************************************
  // Methods which operate on strings and build SDUs
  //************************************************************************
  
  //----------------------PadWithZero---------------------------------
  // This copies the length bytes and the data they announce into an
  // array one byte bigger, appends a 0 at the end and adds one to the
  // length.
  static internal byte[] PadWithZero(byte[] data) 
  {
    // Prefix value n gives 2 + n + 1 bytes; any bytes past the announced n are dropped.
    byte[] result = new byte[((SerialToInt(data))+(3))];
    j2cs.ipi51v.a(data,0,result,0,(result.Length)-(1));
    result[result.Length-(1)]=(byte)0;
    // Adds one to the two-byte length with carry: 0x00 0xFF becomes 0x01 0x00.
    result[1]=(byte)(result[1]+1);
    if (result[1]==0) 
      result[0]=(byte)(result[0]+1);
    return result;
  }

  
  //----------------------AddLengthAndPad---------------------------------
  // This creates an array which is three bytes bigger than the passed
  // array and copies this array in position 2 followed by a 0.  Two
  // bytes of the correct length are also inserted in elements 0 and 1.
  static internal byte[] AddLengthAndPad(byte[] data) 
  {
    byte[] result = new byte[((data.Length)+(3))];
    j2cs.ipi51v.a(data,0,result,2,data.Length);
    result[result.Length-(1)]=(byte)0;
    // The prefix counts the trailing 0, so a 4-byte payload gets prefix 0x00 0x05.
    result[0]=(byte)((data.Length+1)/256);
    result[1]=(byte)((data.Length+1)%256);
    return result;
  }


  //----------------------Concat---------------------------------
  // This joins two arrays and then rewrites the two length bytes at
  // the start of the result with the combined length minus two
  static internal byte[] Concat(byte[] first, byte[] second) 
  {
    int firstLength = first.Length;
    int secondLength = second.Length;
    byte[] result = new byte[(firstLength)+(secondLength)];
    j2cs.ipi51v.a(first,0,result,0,firstLength);
    j2cs.ipi51v.a(second,0,result,firstLength,secondLength);
    // Assumes first already starts with a two-byte prefix; the new value counts everything after
    // it, e.g. 7 + 3 bytes gives 8.
    result[0]=(byte)(((firstLength)+(secondLength)-(2))/256);
    result[1]=(byte)(((firstLength)+(secondLength)-(2))%256);
    return result;
  }
}

}

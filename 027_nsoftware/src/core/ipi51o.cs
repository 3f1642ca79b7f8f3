/*
 * Converts data between raw bytes and five encoded forms (UUEncode, Base64, quoted-printable, URL
 * escaping and ISO-2022-JP), either from file to file or in memory. The calls ab, x, ac and the
 * parameterless e go through f to Run as operations 1 to 4: decode a file, encode a file, decode
 * in memory and encode in memory. Run opens the input and output streams, picks the coder by
 * format, and closes both streams in its finally block. Each coder reads from input, writes to
 * output and reports progress through e(int), which passes the percentage to the ipi51g owner. The
 * UU coders share the 63-byte inBuffer and the readPos and writePos cursors, and the QP encoder
 * swaps between two 100-byte line buffers.
 */
namespace nsoftware.core{using System;using System.Windows.Forms;internal class ipi51o
: ipi51h{internal const int FmtUUEncode=0;internal const int FmtBase64=1;internal const int FmtQuotedPrintable=2;internal const int FmtURL=3;internal const int FmtJIS=4;
/// <summary>
/// The Encoding constants have the same values as the Fmt constants, and both match the 0 to 4
/// range that Run switches on through format.
/// </summary>
internal const int EncodingUUEncode=0;internal const int EncodingBase64=1;internal const int EncodingQuotedPrintable=2;internal const int EncodingURL=3;internal const int EncodingJIS=4;
/// <summary>
/// activeOperation is nonzero only while Run is working, which blocks nested runs. fileMode starts
/// as "755" and is written into a UU header on encode, or replaced by the mode read from a header
/// on decode.
/// </summary>
private ipi51g owner=null;private object context;private int activeOperation;private int level=1;private bool overwrite=false;protected internal int format=0;private 
j2cs.ipi51f fileName=j2cs.ipi51f.a("");private j2cs.ipi51f fileMode=j2cs.ipi51f.a("755");private byte[] encodedData=ipi51h.j;private byte[] decodedData=ipi51h.j;internal 
j2cs.ipi51l input;internal j2cs.ipi51l output;private bool flag;private const int StateFindBegin=1;private const int StateReadMode=2;private const int StateReadName=3;
/// <summary>
/// readPos and writePos are cursors shared by the UU and QP code, and each coder resets them before
/// use. The Base64 tables are static, so every constructor rebuilds the same contents through
/// InitTables.
/// </summary>
internal int readPos;private int totalSize=0;internal int writePos;private static char[] base64Alphabet=new 
char[64];private static int[] base64Values=new int[128];private static int base64ValuesLength=base64Values.Length;internal int bufferIndex=0;internal byte[][] 
lineBuffers=null;internal byte[] inBuffer=null;internal byte[] outBuffer=null;public ipi51o(object owner,object context){if(owner is ipi51g)
{this.owner=(ipi51g)owner;}this.context=context;lineBuffers=new byte[2][];lineBuffers[0]=new byte[100];lineBuffers[1]=new byte[100];inBuffer=new byte[63];outBuffer=
lineBuffers[bufferIndex];InitTables();}public void ab(){f(1);}public void ac(){f(3);}public void x(){f(2);}public void e(){f(4);}
/// <summary>
/// The setter d clamps values of zero or below to 1, so d(0) and d(-5) both store 1. A null file
/// name is replaced by ipi51h.l.
/// </summary>
public int t(){int result=level;return result;}public void d(int value){level=value>0?value:1;}public j2cs.ipi51f l(){j2cs.ipi51f result=
fileName;return result;}public void c(j2cs.ipi51f value){fileName=value!=null?value:ipi51h.l;}public byte[] j(){byte[] result=decodedData;
// decodedData and encodedData hold file paths for operations 1 and 2, and raw bytes for operations
// 3 and 4. Null is stored as ipi51h.j.
return result;}public void a(byte[] value){decodedData=value!=null?value:ipi51h.j;}public byte[] w(){byte[] result=encodedData;return result;
}public void b(byte[] value){encodedData=value!=null?value:ipi51h.j;}public void a(byte[] buffer,int offset,int length){byte[] copy=
new byte[(int)(length)];j2cs.ipi51v.a((Array)buffer,offset,(Array)copy,0,length);this.a(copy);}public void b(byte[] buffer,int offset,int length){
// The slice overloads copy length bytes starting at offset into a new array, so later writes to
// the caller's buffer do not reach the stored data.
byte[] copy=new byte[(int)(length)];j2cs.ipi51v.a((Array)buffer,offset,(Array)copy,0,length);b(copy);}public bool c(){bool result=overwrite;return result;
}public void a(bool value){overwrite=value;}public bool m(){bool result=flag;return result;}public void b(bool value){flag=value;
}public int o(){int result=format;return result;}public void g(int value){format=value;}public int aa(){int result=totalSize;return result;
}public void c(int value){}public j2cs.ipi51f n(){j2cs.ipi51f result=fileMode;return result;}public void b(j2cs.ipi51f value){fileMode=
value!=null?value:ipi51h.l;}private j2cs.ipi51f ShiftAndFill(int start,int keep){j2cs.ipi51v.a((Array)inBuffer,start,(Array)inBuffer,0,keep);int read=input.b(inBuffer,keep,63-
keep);if(read==-1){read=0;}for(int i=keep+read;i<63;i++){inBuffer[i]=96;}j2cs.ipi51f text=ipi51r.a(inBuffer,0,read+keep);return text;}internal j2cs.ipi51f ParseUUHeader(){j2cs.ipi51j nameBuilder=null;int pos,rest;
// target is the decodedData path only during a file decode; for other operations it is ipi51h.l.
// The state machine has three states: state 1 looks for "begin ". When that text is not found, the
// last 5 characters are kept so that a marker split across two reads is still matched. If a refill
// adds nothing, so the text stays at 5 characters, ipi51aa(1) is thrown.
int state=1;j2cs.ipi51f target=activeOperation==1?ipi51r.c(decodedData):ipi51h.l;j2cs.ipi51f text=this.ShiftAndFill(0,0);do{switch(state){case 1:if((pos=text.f("begin "))!=-1){state=
2;rest=text.d()-(pos+6);text=this.ShiftAndFill(pos+6,rest);}else{text=this.ShiftAndFill(text.d()-5,5);if(text.d()==5){throw new 
ipi51aa(1);}}break;case 2:if((pos=text.f(" "))!=-1){fileMode=j2cs.ipi51f.a(text.a(0,pos));state=3;rest=text.d()-(pos+1);nameBuilder=new 
j2cs.ipi51j();text=this.ShiftAndFill(pos+1,rest);}else{state=1;}break;case 3:if((pos=text.f("\n"))!=-1){rest=text.d()-(pos+1);this.ShiftAndFill(pos+1,rest);
// A CR just before the LF is dropped. Path.GetFileName strips any directories named in the header.
// A target that passes the backslash test is joined with the name, any other non-empty target
// replaces it, and otherwise fileName is joined or replaced in the same way. The ShiftAndFill call
// above leaves inBuffer starting at the first data line, which DecodeUU reads directly.
if(text.f("\r\n")+1==pos){pos--;}text=j2cs.ipi51f.a(nameBuilder.h(),j2cs.ipi51f.a(text.a(0,pos)));text=j2cs.ipi51f.a(System.IO.Path.GetFileName(j2cs.ipi51f.a(text)));if(target.b("\\")){fileName=j2cs.ipi51f.a(target,text);
}else if(target.d()>0){fileName=target;}else if(fileName.b("\\")){fileName=j2cs.ipi51f.a(fileName,text);}else{fileName=text;}return fileName;}else{int 
length=text.d();nameBuilder.a(text.a(0,length-1));text=this.ShiftAndFill(length-1,1);if(text.d()==1){throw new ipi51aa(1);}}break;}}while(true);
}private void OpenOutputFile(j2cs.ipi51f path){bool exists=new System.IO.FileInfo(j2cs.ipi51f.a(path)).Exists;if(!overwrite){if(exists){throw 
new ipi51aa(8,path);}}try{output=new j2cs.ipi51q(j2cs.ipi51f.a(path));}catch(System.IO.IOException){if(exists){throw new 
ipi51aa(4,path);}throw new ipi51aa(3,path);}}private void CloseStreams(){try{if(input!=null){input.b();}}catch(System.IO.IOException)
{}try{if(output!=null){output.b();}}catch(System.IO.IOException){}input=null;output=null;}public int s(){int result=0;
// A call made while another operation is active returns without doing anything. The finally block
// always closes the streams and resets activeOperation to 0, including when an exception is
// thrown.
return result;}public int q(){int result=activeOperation;return result;}public void f(int operation){Run(operation);}private void Run(int operation){if(activeOperation!=
0){return;}activeOperation=operation;try{{switch(operation){case 1:try{input=new j2cs.ipi51a(j2cs.ipi51f.a(ipi51r.c(encodedData)));}catch(System.IO.FileNotFoundException)
{throw new ipi51aa(4,ipi51r.c(encodedData));}OpenOutputFile(format==0?ParseUUHeader():ipi51r.c(decodedData));switch(format){case 0:DecodeUU();break;case 1:DecodeBase64();
// A file encode reads from the path held in decodedData and writes to the path held in
// encodedData. A missing source file is reported as ipi51aa(4).
break;case 2:DecodeQP();break;case 3:DecodeURL();break;case 4:DecodeJIS();break;}break;case 2:try{input=new j2cs.ipi51a(j2cs.ipi51f.a(
ipi51r.c(decodedData)));}catch(System.IO.FileNotFoundException){throw new ipi51aa(4,ipi51r.c(decodedData));}OpenOutputFile(ipi51r.c(encodedData));
// When no file name is set, the UU header uses the output path as the name.
switch(format){case 0:if(fileName.d()==0){fileName=ipi51r.c(encodedData);}EncodeUU();break;case 1:EncodeBase64();break;case 2:EncodeQP();break;case 3:
EncodeURL();break;case 4:EncodeJIS();break;}break;case 3:input=new j2cs.ipi51g(encodedData);output=new j2cs.ipi51x();switch(format){case 0:ParseUUHeader();DecodeUU();
// decodedData is replaced only after the decoder returns, so a failed decode leaves the old bytes
// in place.
break;case 1:DecodeBase64();break;case 2:DecodeQP();break;case 3:DecodeURL();break;case 4:DecodeJIS();break;}decodedData=((j2cs.ipi51x)(object)output).a();break;
// Only UU rejects empty input, with ipi51aa(7). The other formats produce whatever their coder
// writes for no bytes.
case 4:input=new j2cs.ipi51g(decodedData);output=new j2cs.ipi51x();switch(format){case 0:if(decodedData.Length==0){throw new ipi51aa(7);}
// An IOException from any branch is wrapped in ipi51aa, and the finally block still runs.
EncodeUU();break;case 1:EncodeBase64();break;case 2:EncodeQP();break;case 3:EncodeURL();break;case 4:EncodeJIS();break;}encodedData=((j2cs.ipi51x)(object)output)
.a();break;}}}catch(System.IO.IOException ex){throw new ipi51aa((Exception)ex);}finally{CloseStreams();activeOperation=0;}}internal 
void InitTables(){const string alphabet="ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";for(int i=0;i<64;i++){base64Alphabet[i]=alphabet[i];}
// '=' is given the value 99 so that DecodeBase64 can tell padding apart from real 6-bit values.
// EncodeBase64 then reads up to 3 bytes at a time. For example, "Ma" (0x4D 0x61) gives 19, 22 and
// 4, which encode as "TWE=".
for(int i=0;i<'z'+1;i++){base64Values[i]=-1;}for(int i=0;i<64;i++){base64Values[alphabet[i]]=i;}base64Values['=']=99;}internal void EncodeBase64(){byte[] group=new byte[3];int count,value;int lineLength=0;e(1);do{for(count=0;count<3;count++){value=input.d();
if(value==-1){break;}group[count]=(byte)value;}switch(count){case 0:break;case 1:output.a(base64Alphabet[group[0]>>2&63]);output.a(base64Alphabet[group[0]<<4&
48]);output.a('=');output.a('=');break;case 2:output.a(base64Alphabet[group[0]>>2&63]);output.a(base64Alphabet[(group[0]<<4&48)+(group[1]>>4&15)]);
// After 19 groups, which is 76 characters, a CRLF is written. The loop stops after the first group
// that has fewer than 3 bytes.
output.a(base64Alphabet[group[1]<<2&60]);output.a('=');break;case 3:output.a(base64Alphabet[group[0]>>2&63]);output.a(base64Alphabet[(group[0]<<4&48)+(group[1]>>
4&15)]);output.a(base64Alphabet[(group[1]<<2&60)+(group[2]>>6&3)]);output.a(base64Alphabet[group[2]&63]);break;}lineLength+=4;if(lineLength==76){output.a(13);
// Characters outside the table, such as CR, LF and spaces, are skipped. At end of input the method
// returns, and any partial quad is dropped.
output.a(10);lineLength=0;}}while(count==3);e(100);}internal void DecodeBase64(){int[] quad=new int[4];e(1);do{int ch,kind;int n=0;
// The number of bytes to write depends on the padding: with quad[3] as 99 and quad[2] as 99, 1
// byte is written; with only quad[3] as 99, 2 bytes; otherwise 3. For example, "TWE=" is 19, 22,
// 4, 99, which gives (19<<2|22>>4)=0x4D and (22<<4|4>>2)&255=0x61.
while(n<4){ch=input.d();if(ch==-1){e(100);return;}if(ch<base64ValuesLength&&base64Values[ch]>=0){quad[n++]=base64Values[ch];}}kind=quad[3]==
99?quad[2]==99?1:2:3;switch(kind){case 1:output.a((quad[0]<<2|quad[1]>>4)&255);break;case 2:output.a((quad[0]<<2|quad[1]>>
4)&255);output.a((quad[1]<<4|quad[2]>>2)&255);break;case 3:output.a((quad[0]<<2|quad[1]>>4)&255);output.a((quad[1]<<4|quad[2]>>
2)&255);output.a((quad[2]<<6|(byte)quad[3])&255);break;}}while(true);}internal void EncodeURL(){ipi51aw buffer=new 
ipi51aw();byte[] chunk=new byte[1000];int read;while((read=input.b(chunk))!=-1){buffer.a(chunk,0,read);}e(50);string encoded=System.Web.HttpUtility.UrlEncode(
buffer.f());output.a(ipi51r.b(j2cs.ipi51f.a(encoded)));e(100);}internal void DecodeURL(){ipi51aw buffer=new ipi51aw();byte[] chunk=
new byte[1000];int read;while((read=input.b(chunk))!=-1){buffer.a(chunk,0,read);}j2cs.ipi51f text=ipi51r.b(buffer.f());e(50);for(int code,
i=0;i<text.d();i++){char c=text.b(i);code=c;if(c=='%'){{try{code=int.Parse(text.a(i+1,i+3),System.Globalization.NumberStyles.HexNumber);
// If "%" is not followed by two hex digits, or is too near the end, the parse throws and the "%"
// is written as it is, with the following characters handled normally. "+" becomes a space, so
// "a%41+" decodes to "aA ". EncodeJIS reads all of its input before it converts anything.
i+=2;}catch(System.Exception){}}}else if(c=='+'){code=' ';}output.a(code);}e(100);}internal void EncodeJIS(){ipi51aw 
buffer=new ipi51aw();byte[] chunk=new byte[1000];int read;while((read=input.b(chunk))!=-1){buffer.a(chunk,0,read);}e(50);output.a(ipi51r.a(j2cs.ipi51f.a(
ipi51r.b(buffer.f())),"ISO-2022-JP"));e(100);}internal void DecodeJIS(){ipi51aw buffer=new ipi51aw();byte[] chunk=new 
byte[1000];int read;while((read=input.b(chunk))!=-1){buffer.a(chunk,0,read);}e(50);output.a(j2cs.ipi51f.a(ipi51r.a(
buffer.f(),j2cs.ipi51f.a("ISO-2022-JP"))));e(100);}internal void EncodeUU(){output.a(ipi51r.c(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(j2cs.ipi51f.a(
j2cs.ipi51f.a("begin "),fileMode),j2cs.ipi51f.a(" ")),fileName),ipi51h.o)));int count;while((count=input.b(inBuffer,0,45))!=-1){inBuffer[count+1]=0;
// Each line takes up to 45 bytes, and its length character is count+32, so 45 bytes give 'M'. The
// two bytes after the data are zeroed so that a short final group encodes as zeros. A 6-bit value
// of 0 is written as 96 ('`') rather than as a space.
inBuffer[count]=0;outBuffer[0]=(byte)(count+32);readPos=0;writePos=1;while(readPos<count){int value=inBuffer[readPos]>>2;outBuffer[writePos++]=(byte)(value==0?96:
value+32);value=(inBuffer[readPos]&3)<<4|(inBuffer[readPos+1]&255)>>4;outBuffer[writePos++]=(byte)(value==0?96:value+32);value=(inBuffer[readPos+1]&15)<<2|(inBuffer[
readPos+2]&255)>>6;outBuffer[writePos++]=(byte)(value==0?96:value+32);value=inBuffer[readPos+2]&63;outBuffer[writePos++]=(byte)(value==0?96:value+32);readPos+=3;}
// The loop stops at a line that starts with '`' or a space, which is a zero-length line. Each group of 4
// characters yields 3 bytes, but only count bytes are written. After a line, an LF or a CRLF is
// skipped, the rest is shifted to the front and the freed tail is refilled. Any failure here,
// including an index past the buffer, is reported as ipi51aa(1).
outBuffer[writePos++]=13;outBuffer[writePos++]=10;output.a(outBuffer,0,writePos);}output.a(ipi51r.c(j2cs.ipi51f.a("`\r\nend\r\n")));}internal void DecodeUU(){try{while
(inBuffer[0]!=96&&inBuffer[0]!=32){int count=inBuffer[0]-32;readPos=1;writePos=0;while(writePos<count){int c1,c2,c3,c4;c1=inBuffer[readPos++];c1=c1==96?0:c1-32;c2=
inBuffer[readPos++];c2=c2==96?0:c2-32;outBuffer[writePos++]=(byte)((c1<<2)+(c2>>4));c3=inBuffer[readPos++];c3=c3==96?0:c3-32;outBuffer[writePos++]
=(byte)((c2<<4)+(c3>>2));c4=inBuffer[readPos++];c4=c4==96?0:c4-32;outBuffer[writePos++]=(byte)((c3<<6)+c4);}output.a(outBuffer,
0,count);if(inBuffer[readPos]==10){readPos++;}else if(inBuffer[readPos]==13&&inBuffer[readPos+1]==10){readPos+=2;}if(readPos<63){j2cs.ipi51v.a((Array)inBuffer,readPos,(Array)inBuffer,0,63-
readPos);}int read=input.b(inBuffer,63-readPos,readPos);if(read==-1){read=0;}for(int i=63-readPos+read;i<63;i++){inBuffer[i]=96;}}}catch(System.Exception){throw new ipi51aa(1);}}private static bool IsQPSafe(int 
ch){bool result=ch>=32&&ch<=60||ch>=62&&ch<=126||ch==9;return result;}private void FlushQPLine(){int breakPos=75;bufferIndex=
1-bufferIndex;byte[] next=lineBuffers[bufferIndex];if(writePos>76){for(int i=73;i<writePos-2;i++){if(outBuffer[i]==61){breakPos=i;break;}}writePos-=breakPos;j2cs.ipi51v.a(
(Array)outBuffer,breakPos,(Array)next,0,writePos);outBuffer[breakPos++]=61;}else if(writePos>0){breakPos=writePos;writePos=0;byte last=outBuffer[breakPos-1];if(last==32||last==9){outBuffer[breakPos-1
]=61;next[0]=last;next[1]=13;next[2]=10;writePos=3;}}else{breakPos=0;}outBuffer[breakPos++]=13;outBuffer[breakPos++]=10;output.a(outBuffer,0,breakPos);outBuffer=next;}internal 
void EncodeQP(){int ch=input.d();int next=10;writePos=0;e(1);while(ch!=-1){if(ch==13){if((next=input.d())==10){FlushQPLine();ch=input.d();
// A CRLF in the input ends the output line through FlushQPLine instead of being copied. A lone CR
// or LF is escaped. Tab and bytes 32 to 126 except '=' are copied as they are, and other bytes
// become '=' followed by two lowercase hex digits, padded with a 0, so 13 becomes "=0d" and '='
// becomes "=3d". A line longer than 76 characters is soft-broken before an escape found from
// position 73 on, or at 75 if none is found. The rest of the line moves to the other line buffer.
// A trailing space or tab at a hard line end is moved to the next line after a '=' soft break.
continue;}}j2cs.ipi51f hex;if(IsQPSafe(ch)){outBuffer[writePos++]=(byte)ch;}else{hex=j2cs.ipi51f.a(string
.Format("{0:x}",(object)ch));outBuffer[writePos++]=61;if(hex.d()==1){outBuffer[writePos++]=48;
// next holds the byte read after a CR that was not followed by LF. The value 10 means no byte is
// pending, which works because a real LF after a CR is consumed by the flush. The last line is
// written without a CRLF.
outBuffer[writePos++]=(byte)hex.b(0);}else{outBuffer[writePos++]=(byte)hex.b(0);outBuffer[writePos++]=
(byte)hex.b(1);}}if(writePos>76){FlushQPLine();}ch=next==10?input.d():next;next=10;}if(writePos>0){output.a(outBuffer,0,writePos);}e(100);}internal 
void DecodeQP(){int ch;byte[] pair=new byte[2];e(1);while((ch=input.d())!=-1){if(ch==61){int read=input.b(pair);if(read!=
2){throw new ipi51aa(1);}if(pair[0]==13&&pair[1]==10){continue;}try{int value=int.Parse(j2cs.ipi51f.a(ipi51r.b(
pair)),System.Globalization.NumberStyles.HexNumber);output.a(value);}catch(FormatException){throw 
new ipi51aa(1);}}else{output.a(ch);}}e(100);}public virtual void e(int percent){if(owner!=null){owner
.a(percent);}}}}

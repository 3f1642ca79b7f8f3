/*
 * Turns HTML parser callbacks into plain text that accumulates in the shared text buffer.
 * Character data passes through d, which collapses whitespace and carries its state over from
 * whatever the buffer already ends with. e adds a separating space only when needed. The tag
 * callback appends breaks for selected tag names. The entity callback writes a replacement
 * character into the supplied output buffer, and the remaining callbacks do nothing.
 */
using nsoftware.core.j2cs;
namespace nsoftware.core{
//******************************************************************************
class HtmlTextBuilder : ipi51ak 
{
  //********************************************
  // Collects the plain text of an HTML document.
  //********************************************

  public j2cs.ipi51j text = new j2cs.ipi51j();

  //-------------------------------------------------------
  public HtmlTextBuilder(object first, object second):base(first, second)
  {

  }

  //-------------------------------------------------------
  public override void d(ipi51f chars) 
  {
    bool
      lastWasSpace=false; // Suppress whitespace that follows whitespace already written
    int
      i; 
    char
      ch;
    // Continue after whitespace already written.
    if (text.g()>0) 
    {
      // Reading the buffer's last character lets suppression span separate calls, so "a " followed
      // by "  b" yields "a b" rather than "a  b".
      ch=text.d(text.g()-1);
      if ((((ch==' ')||(ch=='\n')))) 
        lastWasSpace=true;
    }
    for (i=0;(i<chars.d());i++) 
    {
      // Space, tab, CR and LF are treated alike, so "x \t\ny" is written as "x y".
      ch=chars.b(i);
      switch (ch) 
      {
        case ' ':
        case '\t':
        case '\r':
        case '\n':
        {
          if (lastWasSpace)
            continue;
          // Replace all sequences of whitespace with a single space.
          text.a(' ');
          lastWasSpace=true;}

        // Skips the default append below, so a whitespace character itself is never copied into
        // the buffer.
        continue;
        default:
          break;
      }
      text.a(ch);
      lastWasSpace=false;
    }
  }

  //-------------------------------------------------------
  public override void e(ipi51f value) 
  {
    if (text.g()>0) 
    {
      char last=text.d(text.g()-1);
      // A trailing space or '\n' already separates words, so nothing is appended then, and an
      // empty buffer gets no leading space.
      if ((((last!=' ')&&(last!='\n')))) 
        text.a(' ');
    }
  }

  //-------------------------------------------------------
  public override void a(ipi51f first, ipi51f second, ipi51f tagName, bool flag) 
  {
    //indicate a line break on p, br, li, dt, dd, ul, or h.
    if (tagName.e("P")) {
      // P appends two copies of ipi51h.o while the other listed names append one, and names not
      // listed add nothing.
      text.a(j2cs.ipi51f.a(j2cs.ipi51f.a(ipi51h.o,ipi51h.o)));
      }
    else if (tagName.e("BR")||tagName.e("LI")||tagName.e("DT")||tagName.e("DD")||tagName.e("UL")||tagName.e("H")) {
      text.a(j2cs.ipi51f.a(ipi51h.o));
      }
  }

  //-------------------------------------------------------
  public override void b(ipi51f first, ipi51f second) 
  {
  }

  //-------------------------------------------------------
  public override void c(ipi51f value) 
  {
  }

  //-------------------------------------------------------
  public override void a(ipi51f entityName, j2cs.ipi51j output) 
  {
    // Only these five names get a replacement character; any other name returns early and leaves
    // output untouched.
    if (entityName.e("lt"))
      output.a(0, '<');
    else if (entityName.e("gt"))
      output.a(0, '>');
    else if (entityName.e("amp"))
      output.a(0, '&');
    else if (entityName.e("nbsp"))
      output.a(0, ' ');
    else if (entityName.e("quot"))
      output.a(0, '"');
    else
      return;

    output.c(1);
  }

  //-------------------------------------------------------
  public override void b(ipi51f first, ipi51f second, ipi51f tagName, bool flag) 
  {
  }

  //-------------------------------------------------------
  public override void a(ipi51f value) 
  {
  }

  //-------------------------------------------------------
  public override void b(ipi51f value) 
  {
  }

  //-------------------------------------------------------
  public override void a(ipi51f first, ipi51f second) 
  {
  }

  //-------------------------------------------------------
  public override void f(ipi51f value) 
  {
  }
}

}

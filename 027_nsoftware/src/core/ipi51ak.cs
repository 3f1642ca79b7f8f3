/*
 * Parses XML or HTML one character at a time through a state machine in a(char), which receives
 * every input path: strings, byte arrays and files. Character data collects in textBuffer, while
 * tag, attribute, comment and declaration text collects in tokenBuffer. When a construct
 * completes, a helper raises one of the virtual event methods, and those forward to the listener
 * given to the constructor. In XML mode the parser keeps open elements and namespace scopes on
 * parallel lists and checks each end tag against them. With tree building on, it also links
 * element nodes together, so that n(path) and the node accessors can walk the result after
 * parsing.
 */
using System.IO;
using nsoftware.core.j2cs;

namespace nsoftware.core
{
	/// <summary>
	/// Event-driven XML/HTML parser.
	/// </summary>
	internal class ipi51ak : ipi51h
	{
		/// <summary>
		/// Modes for FlushText. AsData reports the whole buffer through d. AsWhitespace reports it
		/// through e. SplitWhitespace reports the text up to the last non-whitespace character
		/// through d and the trailing run through e. KeepWhitespace reports the same leading part
		/// through d but keeps the trailing run buffered.
		/// </summary>
		private const int FlushAsData = 0;
		private const int FlushAsWhitespace = 1;
		private const int FlushSplitWhitespace = 2;
		private const int FlushKeepWhitespace = 3;
		/// <summary>
		/// Values of state, which decides how a(char) handles the next character. Each *Entity
		/// state collects an entity name and then returns to the state named before "Entity".
		/// </summary>
		private const int StateData = 0;
		private const int StateTagName = 1;
		private const int StateTagOpen = 2;
		private const int StateInTag = 3;
		private const int StateAttributeName = 4;
		private const int StateAfterAttributeName = 5;
		private const int StateBeforeAttributeValue = 6;
		private const int StateUnquotedValue = 7;
		private const int StateAfterTag = 8;
		private const int StateReserved1 = 9;
		private const int StateReserved2 = 10;
		private const int StateSingleQuotedValue = 11;
		private const int StateDoubleQuotedValue = 12;
		private const int StateEndTagName = 13;
		private const int StateDataEntity = 14;
		private const int StateUnquotedValueEntity = 15;
		private const int StateSingleQuotedValueEntity = 16;
		private const int StateDoubleQuotedValueEntity = 17;
		private const int StateAfterEndTagName = 18;
		private const int StateCommentStart = 19;
		private const int StateComment = 20;
		private const int StateProcessingInstruction = 21;
		private const int StateMarkupDeclaration = 22;
		private const int StateDeclaration = 23;
		private const int StateCData = 24;
		private const int StateCDataStart = 25;
		private const int StateDeclarationSingleQuote = 26;
		private const int StateDeclarationDoubleQuote = 27;
		private const int StateDeclarationBracket = 28;
		/// <summary>
		/// Bits in options. When a bit is set, an unresolved attribute or element prefix throws.
		/// When it is clear, the error is passed to a(ipi51aa) and parsing goes on.
		/// </summary>
		private const int OptionStrictAttributePrefixes = 1;
		private const int OptionStrictElementPrefixes = 2;
		/// <summary>
		/// o(fileName) stops reading as soon as this is non-null and then throws it; a() sets it
		/// back to null.
		/// </summary>
		protected internal ipi51aa al = null;
		private int state = 0;
		/// <summary>
		/// The last two characters seen by a(char). They let the machine detect the terminators
		/// ?&gt;, --&gt; and ]]&gt; and tell a self-closing "/&gt;" from a plain "&gt;".
		/// </summary>
		private char prevChar;
		private char prevPrevChar;
		/// <summary>
		/// textBuffer holds pending character data and CDATA content. tokenBuffer holds the tag
		/// name, attribute name or value, or comment or declaration text being read. entityName
		/// holds the name after '&amp;', and entityValue holds its replacement.
		/// </summary>
		private ipi51j textBuffer = null;
		private ipi51j entityName = null;
		private ipi51j tokenBuffer = null;
		private ipi51j entityValue = null;
		/// <summary>
		/// Name of the start tag being read, set by BeginTag and used until StartElement ends the
		/// tag.
		/// </summary>
		private ipi51f tagName = ipi51f.a("");
		private ipi51f attributeName = ipi51f.a("");
		private bool xmlMode = false;
		private bool buildTree = false;
		private ipi51f extraNameChars = ipi51f.a("");
		private ipi51f extraWhitespaceChars = ipi51f.a("");
		private int options = 0;
		private bool reportLines = true;
		/// <summary>
		/// Incremented on every entry to a(char), including the calls that re-feed a character
		/// after a state change.
		/// </summary>
		private int charCount = 0;
		/// <summary>
		/// Set in HTML mode by a SCRIPT start tag and cleared by the matching end tag. While it is
		/// set, start tags are put back as text, so script text such as "a &lt; b" passes through
		/// as data.
		/// </summary>
		private bool inScript = false;
		/// <summary>
		/// namespacePrefixes and namespaceUris hold every declaration in scope, side by side.
		/// scopeMarks records, for each open element, the size of that list at its start tag.
		/// declaredPrefixes and declaredUris hold only the declarations made on the current start
		/// tag.
		/// </summary>
		private ipi51e namespacePrefixes = new ipi51e();
		private ipi51e namespaceUris = new ipi51e();
		private ipi51e openElements = new ipi51e();
		private ipi51e scopeMarks = new ipi51e();
		/// <summary>
		/// Parallel lists for the current tag's attributes, so one index gives the name, URI and
		/// value together. StartElement replaces them with new lists, and n(path) points them at
		/// the cursor node's lists.
		/// </summary>
		private ipi51e attributeNames = new ipi51e();
		private ipi51e attributeUris = new ipi51e();
		private ipi51e attributeValues = new ipi51e();
		private ipi51e declaredPrefixes = new ipi51e();
		private ipi51e declaredUris = new ipi51e();
		/// <summary>
		/// While parsing, treeNode is the innermost element being built. cursor is the node
		/// selected by n(path), and the node accessors read from it.
		/// </summary>
		private ipi51av treeNode = null;
		private ipi51av cursor = null;
		private ipi51ai listener = null;
		/// <summary>
		/// Arguments passed as isEmpty to StartElement and EndElement.
		/// </summary>
		private static bool emptyElement = true;
		private static bool nonEmptyElement = false;
		public ipi51ak(object owner, object unused)
		{
			// The owner becomes the listener only if it implements ipi51ai; otherwise every event
			// method does nothing.
			if (owner is ipi51ai)
			{
				listener = (ipi51ai)owner;
			}
			ResetState();
		}
		/// <summary>
		/// Returns the machine to StateData with new buffers and lists and drops the tree. xmlMode,
		/// buildTree, options, the extra character sets, reportLines, listener and al are left as
		/// they are.
		/// </summary>
		private void ResetState()
		{
			state = StateData;
			prevChar = ' ';
			prevPrevChar = ' ';
			charCount = 0;
			inScript = false;
			textBuffer = new ipi51j();
			entityName = new ipi51j();
			tokenBuffer = new ipi51j();
			entityValue = new ipi51j();
			tagName = ipi51f.a("");
			attributeName = ipi51f.a("");
			namespacePrefixes = new ipi51e();
			namespaceUris = new ipi51e();
			openElements = new ipi51e();
			scopeMarks = new ipi51e();
			attributeNames = new ipi51e();
			attributeUris = new ipi51e();
			attributeValues = new ipi51e();
			declaredPrefixes = new ipi51e();
			declaredUris = new ipi51e();
			treeNode = cursor = null;
		}
		/// <summary>
		/// Returns the value of a named attribute of the current node.
		/// </summary>
		public ipi51f l(ipi51f name)
		{
			// The attribute lists are parallel, so the value is read at the same index as the
			// name; a negative index gives an empty result.
			int index = attributeNames.b(name);
			ipi51f value;
			if (index >= 0)
			{
				value = (ipi51f)attributeValues.a(index);
			}
			else
			{
				value = ipi51f.a("");
			}
			return value;
		}
		/// <summary>
		/// Finishes parsing: flushes pending text and checks that all elements were closed.
		/// </summary>
		public void m()
		{
			// Goes through y, which reports pending text and, in XML mode, throws if elements are
			// still open.
			y();
		}
		/// <summary>
		/// Passes a chunk of data into the parser.
		/// </summary>
		public void p(ipi51f data)
		{
			i(data);
		}
		/// <summary>
		/// Returns the namespace URI bound to the given prefix.
		/// </summary>
		public ipi51f h(ipi51f prefix)
		{
			// Declarations made on the current start tag are checked first. After that the current
			// tree node is asked, and with no tree node error 202 is thrown.
			int index = declaredPrefixes.b(prefix);
			ipi51f uri;
			if (index >= 0)
			{
				uri = (ipi51f)declaredUris.d(index);
			}
			else
			{
				if (treeNode != null)
				{
					uri = treeNode.a(prefix);
				}
				else
				{
					throw new ipi51aa(202);
				}
			}
			return uri;
		}
		/// <summary>
		/// Parses the contents of the given file.
		/// </summary>
		public void o(ipi51f fileName)
		{
			// Reads the file in chunks of 10000 characters and passes each character to a(char).
			// I/O failures are wrapped in ipi51aa, and the reader is closed in finally with any
			// close error ignored.
			StreamReader reader = null;
			try
			{
				reader = new StreamReader(ipi51f.a(fileName));
				char[] buffer = new char[10000];
				int count = reader.Read(buffer, 0, buffer.Length);
				while (count > 0 && al == null)
				{
					for (int i = 0; i < count; i++)
					{
						a(buffer[i]);
					}
					count = reader.Read(buffer, 0, buffer.Length);
				}
				// Thrown inside the try block but not caught by the IOException handler, so al
				// reaches the caller as it is.
				if (al != null)
				{
					throw al;
				}
			}
			catch (IOException ex)
			{
				throw new ipi51aa(ex);
			}
			finally
			{
				if (reader != null)
				{
					try
					{
						reader.Close();
					}
					catch (IOException)
					{
					}
				}
			}
		}
		/// <summary>
		/// Resets the parser.
		/// </summary>
		public void w()
		{
			// Calls the virtual a(), so an override in a subclass also runs here.
			a();
		}
		/// <summary>
		/// Returns the number of attributes for the current node.
		/// </summary>
		public int l()
		{
			int count = attributeNames.c();
			return count;
		}
		/// <summary>
		/// Returns the local name of the attribute at the given 1-based index.
		/// </summary>
		public ipi51f h(int index)
		{
			// The index is 1-based, and any exception during the lookup, such as an index out of
			// range, gives an empty string instead of propagating.
			try
			{
				ipi51f name = (ipi51f)attributeNames.a(index - 1);
				return ipi51f.a(name.a(name.f(":") + 1));
			}
			catch (System.Exception)
			{
				return ipi51f.a("");
			}
		}
		/// <summary>
		/// Returns the value of the attribute at the given 1-based index.
		/// </summary>
		public ipi51f b(int index)
		{
			// Same 1-based lookup, with failures turned into an empty string.
			try
			{
				return (ipi51f)attributeValues.a(index - 1);
			}
			catch (System.Exception)
			{
				return ipi51f.a("");
			}
		}
		/// <summary>
		/// Returns the namespace URI of the attribute at the given 1-based index.
		/// </summary>
		public ipi51f c(int index)
		{
			try
			{
				return (ipi51f)attributeUris.a(index - 1);
			}
			catch (System.Exception)
			{
				return ipi51f.a("");
			}
		}
		/// <summary>
		/// Returns the prefix of the attribute at the given 1-based index.
		/// </summary>
		public ipi51f g(int index)
		{
			try
			{
				ipi51f name = (ipi51f)attributeNames.a(index - 1);
				return ipi51f.a(name.a(0, name.f(":")));
			}
			catch (System.Exception)
			{
				return ipi51f.a("");
			}
		}
		/// <summary>
		/// Returns the number of currently open elements.
		/// </summary>
		public int ae()
		{
			int count = openElements.c();
			return count;
		}
		/// <summary>
		/// Returns the name of the open element at the given 1-based index.
		/// </summary>
		public ipi51f e(int index)
		{
			// Unlike the attribute accessors, a bad index here is rethrown wrapped in ipi51aa.
			try
			{
				return (ipi51f)openElements.a(index - 1);
			}
			catch (System.Exception ex)
			{
				throw new ipi51aa(ex);
			}
		}
		/// <summary>
		/// Returns the number of namespace declarations in scope.
		/// </summary>
		public int p()
		{
			int count = namespacePrefixes.c();
			return count;
		}
		/// <summary>
		/// Returns the namespace URI of the declaration at the given 1-based index.
		/// </summary>
		public ipi51f d(int index)
		{
			try
			{
				return (ipi51f)namespaceUris.a(index - 1);
			}
			catch (System.Exception ex)
			{
				throw new ipi51aa(ex);
			}
		}
		/// <summary>
		/// Returns the prefix of the namespace declaration at the given 1-based index.
		/// </summary>
		public ipi51f f(int index)
		{
			try
			{
				return (ipi51f)namespacePrefixes.a(index - 1);
			}
			catch (System.Exception ex)
			{
				throw new ipi51aa(ex);
			}
		}
		/// <summary>
		/// Gets/adds extra characters that are accepted in names.
		/// </summary>
		public ipi51f q()
		{
			ipi51f chars = extraNameChars;
			return chars;
		}
		public void j(ipi51f chars)
		{
			// A null argument leaves the set unchanged.
			if (chars == null)
			{
				return;
			}
			extraNameChars = ipi51f.a(extraNameChars, chars);
		}
		/// <summary>
		/// Gets/adds extra characters that are treated as whitespace.
		/// </summary>
		public ipi51f v()
		{
			ipi51f chars = extraWhitespaceChars;
			return chars;
		}
		public void k(ipi51f chars)
		{
			// A null argument leaves the set unchanged.
			if (chars == null)
			{
				return;
			}
			extraWhitespaceChars = ipi51f.a(extraWhitespaceChars, chars);
		}
		/// <summary>
		/// Gets/sets the parser option flags.
		/// </summary>
		public int x()
		{
			int value = options;
			return value;
		}
		public void i(int value)
		{
			options = value;
		}
		/// <summary>
		/// Gets/sets whether character data is reported at each line feed.
		/// </summary>
		public bool z()
		{
			bool value = reportLines;
			return value;
		}
		public void f(bool value)
		{
			reportLines = value;
		}
		/// <summary>
		/// Gets/sets whether a document tree is built while parsing; enabling it also enables strict XML mode.
		/// </summary>
		public bool ac()
		{
			bool value = buildTree;
			return value;
		}
		/// <summary>
		/// Turning tree building off leaves xmlMode as it was.
		/// </summary>
		public void c(bool value)
		{
			buildTree = value;
			if (value)
			{
				xmlMode = true;
			}
		}
		/// <summary>
		/// Gets/sets whether the input is parsed as strict XML.
		/// </summary>
		public bool ab()
		{
			bool value = xmlMode;
			return value;
		}
		public void d(bool value)
		{
			xmlMode = value;
		}
		/// <summary>
		/// Returns the number of characters processed since the last reset.
		/// </summary>
		public int o()
		{
			int count = charCount;
			return count;
		}
		/// <summary>
		/// Passes payload data into this parser.
		/// </summary>
		public void m(ipi51f data)
		{
			// Passes each character of data to a(char) in order.
			for (int length = data.d(), i = 0; i < length; i++)
			{
				a(data.b(i));
			}
		}
		/// <summary>
		/// Passes payload data into this parser.
		/// </summary>
		public void a(byte[] data)
		{
			// Each byte is cast straight to a char, giving values 0 to 255, with no text decoding.
			for (int length = data.Length, i = 0; i < length; i++)
			{
				a((char)data[i]);
			}
		}
		/// <summary>
		/// Optionally flushes pending character data.
		/// </summary>
		public void g(bool flush)
		{
			// Unlike h(bool), this leaves the parse state and buffers as they are.
			if (flush)
			{
				FlushText(FlushAsData);
			}
		}
		/// <summary>
		/// Optionally flushes pending character data, then resets the parse state.
		/// </summary>
		public void h(bool flush)
		{
			if (flush)
			{
				FlushText(FlushAsData);
			}
			ResetState();
		}
		public void i(ipi51f data)
		{
			for (int length = data.d(), i = 0; i < length; i++)
			{
				a(data.b(i));
			}
		}
		/// <summary>
		/// Reports pending text, resets the parse state and clears al; the settings stay.
		/// </summary>
		public virtual void a()
		{
			FlushText(FlushAsData);
			ResetState();
			al = null;
		}
		internal void y()
		{
			// Pending text is reported first so it is not lost. Error 206 is raised only in XML
			// mode, so HTML input may end with elements still open.
			FlushText(FlushAsData);
			if (xmlMode && openElements.c() > 0)
			{
				throw new ipi51aa(206);
			}
		}
		/// <summary>
		/// Returns the number of child nodes of the current node.
		/// </summary>
		public int n()
		{
			int count;
			// cursor is set only by n(path), so before any navigation the count is zero.
			if (cursor == null)
			{
				count = 0;
			}
			else
			{
				count = cursor.j.c();
			}
			return count;
		}
		/// <summary>
		/// Returns the tag name of the current node.
		/// </summary>
		public ipi51f t()
		{
			ipi51f name;
			if (cursor == null)
			{
				name = ipi51f.a("");
			}
			else
			{
				name = cursor.c;
			}
			return name;
		}
		/// <summary>
		/// Returns the namespace URI of the current node.
		/// </summary>
		public ipi51f aa()
		{
			ipi51f uri;
			if (cursor == null)
			{
				uri = ipi51f.a("");
			}
			else
			{
				uri = cursor.b;
			}
			return uri;
		}
		/// <summary>
		/// Returns the tag name of the parent of the current node.
		/// </summary>
		public ipi51f u()
		{
			ipi51f name;
			if (cursor == null || cursor.nz == null)
			{
				name = ipi51f.a("");
			}
			else
			{
				name = cursor.nz.c;
			}
			return name;
		}
		/// <summary>
		/// Returns the local name of the current node.
		/// </summary>
		public ipi51f ad()
		{
			ipi51j localName = new ipi51j();
			ipi51j uri = new ipi51j();
			try
			{
				// localName is filled before the prefix lookup, so the local part is returned even
				// when the prefix cannot be resolved. With the strict element option off, such a
				// prefix is reported to the listener instead of being thrown.
				ResolveElementName(t(), localName, uri);
			}
			catch (ipi51aa)
			{
			}
			ipi51f result = localName.h();
			return result;
		}
		/// <summary>
		/// Returns the text content of the current node.
		/// </summary>
		public ipi51f s()
		{
			ipi51f text;
			if (cursor == null)
			{
				text = ipi51f.a("");
			}
			else
			{
				text = cursor.m.h();
			}
			return text;
		}
		/// <summary>
		/// Returns the node path of the current node.
		/// </summary>
		public ipi51f r()
		{
			ipi51f path;
			ipi51av node;
			ipi51f result;
			if (cursor == null)
			{
				result = ipi51f.a("");
			}
			else
			{
				// Walks from cursor through nz until null, placing "/" and each node's tag name in
				// front of the path built so far.
				path = ipi51f.a("");
				for (node = cursor; node != null; node = node.nz)
				{
					path = ipi51f.a(ipi51f.a(ipi51f.a("/"), node.c), path);
				}
				result = path;
			}
			return result;
		}
		/// <summary>
		/// Moves the current position to the node at the given path.
		/// </summary>
		public void n(ipi51f path)
		{
			// A null, empty or "." path leaves the cursor where it is. Any other path needs a
			// tree, or error 210 is thrown.
			if (path == null || path.c("") || path.c("."))
			{
				return;
			}
			if (treeNode == null)
			{
				throw new ipi51aa(210);
			}
			ipi51m steps = new ipi51m(path, ipi51f.a("/"));
			// A path with a leading "/", or the first navigation while cursor is null, starts at
			// treeNode. Only the first step is then checked against the node's own name.
			bool fromRoot = path.g("/") || cursor == null;
			if (fromRoot)
			{
				cursor = treeNode;
			}
			while (steps.f())
			{
				MoveToStep(steps.d(), fromRoot);
				fromRoot = false;
			}
			// Points the attribute fields at the new node's lists, so l(name), h(int), b(int) and
			// c(int) describe that node.
			attributeNames = cursor.g;
			attributeValues = cursor.i;
			attributeUris = cursor.h;
		}
		private void MoveToStep(ipi51f step, bool fromRoot)
		{
			// ".." climbs one level, and does nothing where nz is null.
			if (step.c(".."))
			{
				if (cursor.nz != null)
				{
					cursor = cursor.nz;
				}
			}
			else
			{
				// A first step taken from the root must begin with the root's c or d value. That
				// part is cut off, and when nothing is left the root itself is the target.
				if (fromRoot)
				{
					if (step.g(ipi51f.a(cursor.c)))
					{
						step = ipi51f.a(step.a(cursor.c.d()));
					}
					else if (step.g(ipi51f.a(cursor.d)))
					{
						step = ipi51f.a(step.a(cursor.d.d()));
					}
					else
					{
						throw new ipi51aa(207);
					}
					if (step.d() == 0)
					{
						return;
					}
				}
				// Looks the step up in the k list and then in the l list. EndElement appends to
				// these in step with the child list j, so the index found selects the matching
				// child.
				int index = cursor.k.b(step);
				if (index != -1)
				{
					cursor = (ipi51av)cursor.j.a(index);
				}
				else
				{
					index = cursor.l.b(step);
					if (index != -1)
					{
						cursor = (ipi51av)cursor.j.a(index);
					}
					else
					{
						// Otherwise the step must end in "]" and contain "[". A name before the
						// bracket is first resolved by a recursive call. The bracketed number,
						// counted from 1, then picks a child of the current node by position, and
						// a non-numeric value throws from int.Parse.
						if (step.b("]") == false)
						{
							throw new ipi51aa(207);
						}
						int bracket = step.f("[");
						if (bracket == -1)
						{
							throw new ipi51aa(207);
						}
						if (bracket > 0)
						{
							MoveToStep(ipi51f.a(step.a(0, bracket)), false);
						}
						index = int.Parse(step.a(bracket + 1, step.d() - 1)) - 1;
						cursor = (ipi51av)cursor.j.a(index);
					}
				}
			}
		}
		/// <summary>
		/// The whitespace set grows through k(chars), which adds to extraWhitespaceChars.
		/// </summary>
		private bool IsWhitespace(char c)
		{
			bool result = c == ' ' || c == '\t' || c == '\n' || c == '\r' || c == 12 || extraWhitespaceChars.b(c) != -1;
			return result;
		}
		private bool IsNameChar(char c)
		{
			// Used for tag, end-tag and entity names. Only ASCII letters, digits and . - _ :
			// count, plus characters added to extraNameChars.
			bool result = c >= 'A' && c <= 'Z' || c >= 'a' && c <= 'z' || c >= '0' && c <= '9' || (c == '.' || c == '-' || c == '_' || c == ':') || extraNameChars.b(c) != -1;
			return result;
		}
		private bool IsNameStartChar(char c)
		{
			bool result = c >= 'A' && c <= 'Z' || c >= 'a' && c <= 'z' || c == '_' || c == ':';
			return result;
		}
		private bool IsAcceptedTag(ipi51j tag)
		{
			bool result = true;
			return result;
		}
		private void AppendText(char c)
		{
			textBuffer.a(c);
		}
		private void AppendText(ipi51f text)
		{
			textBuffer.a(ipi51f.a(text));
		}
		private void FlushText(int mode)
		{
			// An empty buffer returns at once, so no empty data or whitespace event comes from
			// this method.
			if (textBuffer.g() == 0)
			{
				return;
			}
			switch (mode)
			{
				case FlushAsData:
				{
					ipi51f text = textBuffer.h();
					d(text);
					// When a tree is being built, the text is also added to the innermost
					// element's m, which s() returns later.
					if (buildTree && null != treeNode)
					{
						treeNode.m.a(ipi51f.a(text));
					}
					break;
				}

				case FlushAsWhitespace:
				{
					e(textBuffer.h());
					break;
				}

				case FlushSplitWhitespace:
				{
					// Scans back for the last non-whitespace character, leaving end just after it,
					// or at 0 if everything is whitespace. For example, "ab \n" gives end 2, so
					// "ab" goes to d and " \n" to e. For "  ", end is 0 and only e fires.
					int end = textBuffer.g();
					while (end > 0)
					{
						if (!IsWhitespace(textBuffer.d(end = end - 1)))
						{
							end++;
							break;
						}
					}
					if (end > 0)
					{
						ipi51f text = ipi51f.a(textBuffer.h().a(0, end));
						d(text);
						if (buildTree && null != treeNode)
						{
							treeNode.m.a(ipi51f.a(text));
						}
					}
					if (end < textBuffer.g())
					{
						e(ipi51f.a(textBuffer.h().a(end)));
					}
					break;
				}

				case FlushKeepWhitespace:
				{
					// Same split as above, but the whitespace tail stays buffered and is not
					// reported. With reportLines, "ab\ncd\n" reports "ab", then "\ncd", and keeps
					// the last "\n" for the following text.
					int end = textBuffer.g();
					while (end > 0)
					{
						if (!IsWhitespace(textBuffer.d(end = end - 1)))
						{
							end++;
							break;
						}
					}
					if (end > 0)
					{
						ipi51f text = ipi51f.a(textBuffer.h().a(0, end));
						d(text);
						if (buildTree && null != treeNode)
						{
							treeNode.m.a(ipi51f.a(text));
						}
					}
					// Returns before the textBuffer.c(0) call below, so the rebuilt remainder
					// survives.
					textBuffer = new ipi51j(textBuffer.h().a(end));
					return;
				}

			}
			textBuffer.c(0);
		}
		private void ResolveEntity(char terminator)
		{
			// Pending text is reported before the entity so that events stay in document order.
			FlushText(FlushAsData);
			entityValue.c(0);
			ipi51f name = entityName.h();
			// Replacements happen only when building a tree. Then the five names lt, gt, amp, apos
			// and quot, and decimal references such as "#65", are resolved. A form int.Parse
			// rejects, such as "#x41", falls through like any unknown name.
			if (buildTree)
			{
				if (name.c("lt"))
				{
					entityValue.a("<");
				}
				else if (name.c("gt"))
				{
					entityValue.a(">");
				}
				else if (name.c("amp"))
				{
					entityValue.a("&");
				}
				else if (name.c("apos"))
				{
					entityValue.a("'");
				}
				else if (name.c("quot"))
				{
					entityValue.a("\"");
				}
				else if (name.g("#"))
				{
					try
					{
						char code = (char)int.Parse(name.a(1));
						entityValue.a(code);
					}
					catch (System.Exception)
					{
					}
				}
			}
			// An unresolved name is put back as '&' plus the name, adding ';' only if ';' ended
			// it. A bare "& " gives just "&", and "&amp;" without a tree stays "&amp;".
			if (entityValue.g() == 0)
			{
				entityValue.a('&');
				entityValue.a(ipi51f.a(name));
				if (terminator == ';')
				{
					entityValue.a(terminator);
				}
			}
			// The listener may replace entityValue through this event; the calling state then
			// appends whatever it holds.
			a(name, entityValue);
			entityName.c(0);
		}
		private void BeginTag()
		{
			// Text before the tag was already split when '<' arrived. In XML mode the tag is
			// recorded in openElements, and the current size of the namespace list is saved in
			// scopeMarks, so EndElement can tell which declarations belong to this element.
			FlushText(FlushAsData);
			tagName = tokenBuffer.h();
			tokenBuffer.c(0);
			attributeName = ipi51f.a("");
			if (xmlMode)
			{
				openElements.a(tagName);
				scopeMarks.e(namespacePrefixes.c());
			}
		}
		private void EndAttributeName()
		{
			attributeName = tokenBuffer.h();
			tokenBuffer.c(0);
		}
		private void EndAttribute()
		{
			// In XML mode an attribute whose name starts with "xmlns" is a namespace declaration,
			// not an attribute. "xmlns:a" gives the prefix "a". Plain "xmlns" throws when index 5
			// is read, which is caught, so start stays 5 and the prefix is empty.
			if (xmlMode && attributeName.g("xmlns"))
			{
				int start = 5;
				try
				{
					if (':' == attributeName.b(5))
					{
						start++;
					}
				}
				catch (System.Exception)
				{
				}
				ipi51f prefix = ipi51f.a(attributeName.a(start));
				ipi51f uri = tokenBuffer.h();
				// The declaration goes into the scope lists, used for resolution until this
				// element ends, and into the per-tag lists that StartElement gives to the tree
				// node. It is then reported through b(prefix, uri).
				namespacePrefixes.a(prefix);
				namespaceUris.a(uri);
				declaredPrefixes.a(prefix);
				declaredUris.a(uri);
				b(prefix, uri);
			}
			else
			{
				// An unprefixed attribute name gets no URI, unlike element names, which look up
				// the empty prefix. Resolution errors are swallowed, so the attribute is still
				// stored, with an empty URI.
				ipi51j prefix = new ipi51j();
				ipi51j uri = new ipi51j();
				try
				{
					ResolveAttributePrefix(attributeName, prefix, uri);
				}
				catch (ipi51aa)
				{
				}
				attributeNames.a(attributeName);
				attributeUris.a(uri.h());
				attributeValues.a(tokenBuffer.h());
			}
			attributeName = ipi51f.a("");
			tokenBuffer.c(0);
		}
		private void EndEmptyTag()
		{
			// EndElement reads its name from tokenBuffer, so the start tag's name is placed there.
			// The start and end events are then raised as a pair with isEmpty true.
			tokenBuffer.c(0);
			tokenBuffer.a(ipi51f.a(tagName));
			StartElement(emptyElement);
			EndElement(emptyElement);
		}
		private void StartElement(bool isEmpty)
		{
			ipi51j localName = new ipi51j();
			ipi51j uri = new ipi51j();
			// xmlns attributes on this tag were handled by EndAttribute before '>', so the element
			// name can use a prefix declared on the same tag. In HTML mode no resolution happens,
			// and the URI and local name stay empty.
			if (xmlMode)
			{
				ResolveElementName(tagName, localName, uri);
			}
			else if (tagName.e("SCRIPT"))
			{
				inScript = true;
			}
			a(uri.h(), localName.h(), tagName, isEmpty);
			if (buildTree)
			{
				treeNode = new ipi51av(treeNode, uri.h(), tagName, localName.h(), attributeNames, attributeUris, attributeValues);
				treeNode.e = declaredPrefixes;
				treeNode.f = declaredUris;
			}
			// New lists are created so that the next tag's attributes and declarations start
			// empty.
			attributeNames = new ipi51e();
			attributeUris = new ipi51e();
			attributeValues = new ipi51e();
			declaredPrefixes = new ipi51e();
			declaredUris = new ipi51e();
			tagName = ipi51f.a("");
		}
		private void EndElement(bool isEmpty)
		{
			FlushText(FlushAsData);
			// The name is the end tag's name, or the start tag's name when called from
			// EndEmptyTag.
			ipi51f name = tokenBuffer.h();
			ipi51j localName = new ipi51j();
			ipi51j uri = new ipi51j();
			if (xmlMode)
			{
				ResolveElementName(name, localName, uri);
			}
			else if (inScript && name.e("SCRIPT"))
			{
				inScript = false;
			}
			b(uri.h(), localName.h(), name, isEmpty);
			// The finished node is appended to its parent's j, k and l together, which keeps them
			// index-aligned for MoveToStep, and treeNode then moves up. Where nz is null, treeNode
			// stays, which leaves the outermost node there after parsing.
			if (buildTree && treeNode.nz != null)
			{
				treeNode.nz.j.a(treeNode);
				treeNode.nz.k.a(treeNode.c);
				treeNode.nz.l.a(treeNode.d);
				treeNode = treeNode.nz;
			}
			// Runs after the end-element event, so this element's prefixes can still be resolved
			// during that event. A failed check against openElements throws error 10201.
			if (xmlMode)
			{
				if (openElements.b() || !name.b(openElements.a()))
				{
					throw new ipi51aa(10201);
				}
				// Removes every declaration added since this element's start tag, reporting each
				// through c(prefix) first. For example, with 2 declarations in scope before <x
				// xmlns:a="u" xmlns:b="v">, the mark is 2 and the count at </x> is 4, so two
				// end-prefix events fire.
				int count = namespaceUris.c();
				int mark = (int)scopeMarks.a();
				scopeMarks.b(scopeMarks.c() - 1);
				openElements.b(openElements.c() - 1);
				while (count > mark)
				{
					c(ipi51f.a(namespacePrefixes.a().ToString()));
					count--;
					namespacePrefixes.b(count);
					namespaceUris.b(count);
				}
			}
			tokenBuffer.c(0);
		}
		private void EndComment()
		{
			// Each of these three end helpers reports pending text first, so their events follow
			// the text in order.
			FlushText(FlushAsData);
			b(tokenBuffer.h());
			tokenBuffer.c(0);
		}
		private void EndProcessingInstruction()
		{
			FlushText(FlushAsData);
			a(tokenBuffer.h());
			tokenBuffer.c(0);
		}
		private void EndDeclaration()
		{
			FlushText(FlushAsData);
			f(tokenBuffer.h());
			tokenBuffer.c(0);
		}
		private void EndCData()
		{
			// The CDATA content is in textBuffer, which was flushed when '!' was read, and the
			// keyword, such as "CDATA" from "<![CDATA[", is in tokenBuffer. FlushText is not used,
			// so the content is not reported as ordinary data.
			a(tokenBuffer.h(), textBuffer.h());
			tokenBuffer.c(0);
			textBuffer.c(0);
		}
		private void ReportEmptyWhitespace()
		{
			e(ipi51f.a(""));
		}
		private void ResolveElementName(ipi51f qualifiedName, ipi51j localName, ipi51j uri)
		{
			// The local name is the part after the colon, or the whole name when there is none,
			// and an unprefixed name looks up the empty prefix. An unknown prefix either throws
			// 202 or is reported through a(ipi51aa), and the URI stays empty.
			int colon = qualifiedName.b(':');
			localName.a(qualifiedName.a(colon + 1));
			int index = namespacePrefixes.c(colon > 0 ? qualifiedName.a(0, colon) : "");
			if (index < 0)
			{
				if ((options & OptionStrictElementPrefixes) != 0)
				{
					throw new ipi51aa(202);
				}
				a(new ipi51aa(202));
			}
			else
			{
				uri.a(ipi51f.a((ipi51f)namespaceUris.a(index)));
			}
		}
		private int ResolveAttributePrefix(ipi51f qualifiedName, ipi51j prefix, ipi51j uri)
		{
			// Returns -1 for an unprefixed name; otherwise returns the index found in
			// namespacePrefixes, which is negative when the prefix is unknown.
			int colon = qualifiedName.b(':');
			int result;
			if (-1 == colon)
			{
				result = -1;
			}
			else
			{
				ipi51f name = ipi51f.a(qualifiedName.a(0, colon));
				int index = namespacePrefixes.c(name);
				if (index < 0)
				{
					if ((options & OptionStrictAttributePrefixes) != 0)
					{
						throw new ipi51aa(203);
					}
					a(new ipi51aa(203));
				}
				else
				{
					uri.a(ipi51f.a((ipi51f)namespaceUris.a(index)));
					prefix.a(ipi51f.a(name));
				}
				result = index;
			}
			return result;
		}
		#region state machine
		/// <summary>
		/// When a state change means c belongs to the new state, the code calls a(c) again and
		/// returns, so prevChar is updated only once, by the inner call.
		/// </summary>
		internal virtual void a(char c)
		{
			charCount++;
			switch (state)
			{

				case StateAfterTag:
				{
					// After a tag, whitespace is collected and reported through e once a
					// non-whitespace character arrives, which is then handled as data. So in
					// "<a>\n  <b>", "\n  " is reported as whitespace, not as data.
					if (IsWhitespace(c))
					{
						AppendText(c);
						break;
					}
					FlushText(FlushAsWhitespace);
					state = StateData;
					ProcessData(c);
					break;
				}

				case StateData:
				{
					ProcessData(c);
					break;
				}

				case StateDataEntity:
				{
					// Name characters and '#' extend the entity, and any other character ends it.
					// ';' is consumed, while another terminator is re-fed in the state returned
					// to, so "&lt<" ends the entity and then opens a tag.
					if (IsNameChar(c) || c == '#')
					{
						entityName.a(c);
					}
					else
					{
						ResolveEntity(c);
						AppendText(entityValue.h());
						state = StateData;
						if (c != ';')
						{
							a(c);
							return;
						}
					}
					break;
				}

				case StateUnquotedValueEntity:
				{
					// Same handling as in data, but the result joins the attribute value in
					// tokenBuffer.
					if (IsNameChar(c) || c == '#')
					{
						entityName.a(c);
					}
					else
					{
						ResolveEntity(c);
						tokenBuffer.a(ipi51f.a(entityValue.h()));
						state = StateUnquotedValue;
						if (c != ';')
						{
							a(c);
							return;
						}
					}
					break;
				}

				case StateSingleQuotedValueEntity:
				{
					if (IsNameChar(c) || c == '#')
					{
						entityName.a(c);
					}
					else
					{
						ResolveEntity(c);
						tokenBuffer.a(ipi51f.a(entityValue.h()));
						state = StateSingleQuotedValue;
						if (c != ';')
						{
							a(c);
							return;
						}
					}
					break;
				}

				case StateDoubleQuotedValueEntity:
				{
					if (IsNameChar(c) || c == '#')
					{
						entityName.a(c);
					}
					else
					{
						ResolveEntity(c);
						tokenBuffer.a(ipi51f.a(entityValue.h()));
						state = StateDoubleQuotedValue;
						if (c != ';')
						{
							a(c);
							return;
						}
					}
					break;
				}

				case StateProcessingInstruction:
				{
					// Ends at "?>", trimming the stored '?', so "<?xml version='1.0'?>" reports
					// "xml version='1.0'".
					if (c == '>' && prevChar == '?')
					{
						tokenBuffer.c(tokenBuffer.g() - 1);
						EndProcessingInstruction();
						state = StateAfterTag;
					}
					else
					{
						tokenBuffer.a(c);
					}
					break;
				}

				case StateCommentStart:
				{
					// Reached after "<!-". A second '-' starts the comment body; otherwise the
					// text, with its first '-' kept, becomes a declaration.
					if (c == '-')
					{
						tokenBuffer.c(0);
						state = StateComment;
					}
					else
					{
						state = StateDeclaration;
						tokenBuffer.a(c);
					}
					break;
				}

				case StateComment:
				{
					// Ends at "-->", trimming the two dashes already stored.
					if (c == '>' && prevChar == '-' && prevPrevChar == '-')
					{
						tokenBuffer.c(tokenBuffer.g() - 2);
						EndComment();
						state = StateAfterTag;
					}
					else
					{
						tokenBuffer.a(c);
					}
					break;
				}

				case StateCDataStart:
				{
					// Collects the section keyword up to '[', skipping whitespace.
					if (c == '[')
					{
						state = StateCData;
					}
					else if (!IsWhitespace(c))
					{
						tokenBuffer.a(c);
					}
					break;
				}

				case StateCData:
				{
					// Ends at "]]>", trimming the two brackets. The state goes straight to
					// StateData rather than StateAfterTag, so whitespace after the section is
					// plain data.
					if (c == '>' && prevChar == ']' && prevPrevChar == ']')
					{
						textBuffer.c(textBuffer.g() - 2);
						EndCData();
						state = StateData;
					}
					else
					{
						textBuffer.a(c);
					}
					break;
				}

				case StateMarkupDeclaration:
				{
					// Reached after "<!": '[' leads to CDATA, '-' may start a comment, and
					// anything else, such as DOCTYPE, is a declaration.
					if (c == '[')
					{
						state = StateCDataStart;
					}
					else if (c == '-')
					{
						tokenBuffer.a(c);
						state = StateCommentStart;
					}
					else
					{
						state = StateDeclaration;
						tokenBuffer.a(c);
					}
					break;
				}

				case StateDeclaration:
				{
					// '>' ends the declaration only outside brackets and quotes. So "<!DOCTYPE x [
					// <!ENTITY e '>'> ]>" is one declaration, because '>' inside the brackets is
					// ignored.
					if (c == '>')
					{
						state = StateAfterTag;
						EndDeclaration();
						break;
					}
					if (c == '[')
					{
						state = StateDeclarationBracket;
					}
					else if (c == '"')
					{
						state = StateDeclarationDoubleQuote;
					}
					else if (c == '\'')
					{
						state = StateDeclarationSingleQuote;
					}
					tokenBuffer.a(c);
					break;
				}

				case StateDeclarationBracket:
				{
					if (c == ']')
					{
						state = StateDeclaration;
					}
					tokenBuffer.a(c);
					break;
				}

				case StateDeclarationSingleQuote:
				{
					if (c == '\'')
					{
						state = StateDeclaration;
					}
					tokenBuffer.a(c);
					break;
				}

				case StateDeclarationDoubleQuote:
				{
					if (c == '"')
					{
						state = StateDeclaration;
					}
					tokenBuffer.a(c);
					break;
				}

				case StateTagOpen:
				{
					// A false result means c was already re-fed, so this call must not update
					// prevChar again.
					if (!ProcessTagOpen(c))
					{
						return;
					}
					break;
				}

				case StateTagName:
				{
					if (!ProcessTagName(c))
					{
						return;
					}
					break;
				}

				case StateInTag:
				{
					if (IsNameStartChar(c) && false)
					{
					}
					// Between attributes, whitespace and '/' are skipped. '>' closes the tag, as a
					// self-closing tag when the previous character was '/'. Any other character
					// starts an attribute name.
					if (IsWhitespace(c) || c == '/')
					{
						break;
					}
					if (c == '>')
					{
						if ('/' == prevChar)
						{
							EndEmptyTag();
						}
						else
						{
							StartElement(nonEmptyElement);
						}
						state = StateAfterTag;
						break;
					}
					tokenBuffer.a(c);
					state = StateAttributeName;
					break;
				}

				case StateAttributeName:
				{
					// '>' or '/' right after a name stores it as an attribute with no value, for
					// example "checked" in "<input checked>". Whitespace defers the decision to
					// StateAfterAttributeName.
					if (IsWhitespace(c) || c == '>' || c == '=' || c == '/')
					{
						EndAttributeName();
						if (IsWhitespace(c))
						{
							state = StateAfterAttributeName;
							break;
						}
						if (c != '=')
						{
							EndAttribute();
						}
						if (c == '>')
						{
							if ('/' == prevChar)
							{
								EndEmptyTag();
							}
							else
							{
								StartElement(nonEmptyElement);
							}
							state = StateAfterTag;
						}
						else
						{
							state = c == '=' ? StateBeforeAttributeValue : StateInTag;
						}
					}
					else
					{
						tokenBuffer.a(c);
					}
					break;
				}

				case StateAfterAttributeName:
				{
					if (IsWhitespace(c))
					{
						break;
					}
					// After a name and whitespace, only '=' leads to a value. Any other character
					// stores the previous name without a value and begins the next name with c.
					switch (c)
					{

						case '>':
						{
							EndAttribute();
							if ('/' == prevChar)
							{
								EndEmptyTag();
							}
							else
							{
								StartElement(nonEmptyElement);
							}
							state = StateAfterTag;
							break;
						}

						case '=':
						{
							state = StateBeforeAttributeValue;
							break;
						}

						default:
						{
							EndAttribute();
							tokenBuffer.a(c);
							state = StateAttributeName;
							break;
						}

					}
					break;
				}

				case StateBeforeAttributeValue:
				{
					if (IsWhitespace(c))
					{
						break;
					}
					switch (c)
					{

						case '>':
						{
							// In XML mode, '=' followed directly by '>' is error 204. HTML keeps
							// the attribute.
							if (xmlMode)
							{
								throw new ipi51aa(204);
							}
							EndAttribute();
							if ('/' == prevChar)
							{
								EndEmptyTag();
							}
							else
							{
								StartElement(nonEmptyElement);
							}
							state = StateAfterTag;
							break;
						}

						case '\'':
						{
							state = StateSingleQuotedValue;
							break;
						}

						case '"':
						{
							state = StateDoubleQuotedValue;
							break;
						}

						case '&':
						{
							entityName.c(0);
							state = StateUnquotedValueEntity;
							break;
						}

						default:
						{
							tokenBuffer.a(c);
							state = StateUnquotedValue;
							break;
						}

					}
					break;
				}

				case StateUnquotedValue:
				{
					if (c == '&')
					{
						entityName.c(0);
						state = StateUnquotedValueEntity;
					}
					else if (IsWhitespace(c) || c == '>')
					{
						// A '/' just before '>' belongs to a self-closing tag, not to the value,
						// so "<a href=x/>" stores "x" and closes the element.
						if (c == '>' && '/' == prevChar)
						{
							tokenBuffer.c(tokenBuffer.g() - 1);
						}
						EndAttribute();
						if (c == '>')
						{
							if ('/' == prevChar)
							{
								EndEmptyTag();
							}
							else
							{
								StartElement(nonEmptyElement);
							}
							state = StateAfterTag;
						}
						else
						{
							state = StateInTag;
						}
					}
					else
					{
						tokenBuffer.a(c);
					}
					break;
				}

				case StateSingleQuotedValue:
				{
					// Only the matching quote ends the value; '>' and the other quote character
					// are stored as part of it.
					switch (c)
					{

						case '&':
						{
							entityName.c(0);
							state = StateSingleQuotedValueEntity;
							break;
						}

						case '\'':
						{
							EndAttribute();
							state = StateInTag;
							break;
						}

						default:
						{
							tokenBuffer.a(c);
							break;
						}

					}
					break;
				}

				case StateDoubleQuotedValue:
				{
					switch (c)
					{

						case '&':
						{
							entityName.c(0);
							state = StateDoubleQuotedValueEntity;
							break;
						}

						case '"':
						{
							EndAttribute();
							state = StateInTag;
							break;
						}

						default:
						{
							tokenBuffer.a(c);
							break;
						}

					}
					break;
				}

				case StateEndTagName:
				{
					// The name ends at the first non-name character, and the element end is
					// reported then. A '>' goes straight to StateAfterTag, while any other
					// character waits in StateAfterEndTagName for '>'.
					if (IsNameChar(c))
					{
						tokenBuffer.a(c);
					}
					else
					{
						if (!IsAcceptedTag(tokenBuffer))
						{
							AppendText(ipi51f.a("</"));
							AppendText(tokenBuffer.h());
							state = StateData;
							a(c);
							return;
						}
						else
						{
							EndElement(nonEmptyElement);
						}
						state = c != '>' ? StateAfterEndTagName : StateAfterTag;
					}
					break;
				}

				case StateAfterEndTagName:
				{
					// In XML mode only whitespace may come before '>'. In HTML mode anything up to
					// '>' is skipped. This path returns to StateData, so whitespace after such a
					// tag counts as data.
					if (xmlMode && !IsWhitespace(c) && c != '>')
					{
						throw new ipi51aa(204);
					}
					if (c == '>')
					{
						state = StateData;
					}
					break;
				}

				default:
				{
					break;
				}

			}
			// Done last so that the terminator checks above compare against the characters before
			// c.
			prevPrevChar = prevChar;
			prevChar = c;
		}
		private void ProcessData(char c)
		{
			// '<' first splits pending text into data and trailing whitespace, so whitespace
			// before a tag is reported separately. With reportLines, a line feed sends the line's
			// data at once.
			switch (c)
			{

				case '&':
				{
					entityName.c(0);
					state = StateDataEntity;
					break;
				}

				case '<':
				{
					FlushText(FlushSplitWhitespace);
					tokenBuffer.c(0);
					state = StateTagOpen;
					break;
				}

				case '\n':
				{
					AppendText(c);
					if (reportLines)
					{
						FlushText(FlushKeepWhitespace);
					}
					break;
				}

				default:
				{
					AppendText(c);
					break;
				}

			}
		}
		private bool ProcessTagOpen(char c)
		{
			// In XML mode, a '<' not followed by a name character, '/', '?' or '!' is literal
			// text: '<' goes to the text and c is handled as data, as in "a < b".
			if (xmlMode && !IsNameChar(c) && c != '/' && c != '?' && c != '!')
			{
				AppendText('<');
				state = StateData;
				a(c);
				return false;
			}
			state = StateTagName;
			return ProcessTagName(c);
		}
		private bool ProcessTagName(char c)
		{
			// '/' marks an end tag only directly after '<'. '!' and '?' report pending text and
			// then switch to markup declarations and processing instructions.
			if (IsNameChar(c))
			{
				tokenBuffer.a(c);
				return true;
			}
			if (c == '!')
			{
				tokenBuffer.c(0);
				FlushText(FlushAsData);
				state = StateMarkupDeclaration;
			}
			else if (c == '?')
			{
				tokenBuffer.c(0);
				FlushText(FlushAsData);
				state = StateProcessingInstruction;
			}
			else if (c == '/' && prevChar == '<')
			{
				state = StateEndTagName;
			}
			else if (inScript)
			{
				AppendText('<');
				AppendText(tokenBuffer.h());
				state = StateData;
				a(c);
				return false;
			}
			else if (false == IsAcceptedTag(tokenBuffer))
			{
				AppendText('<');
				AppendText(tokenBuffer.h());
				state = StateData;
				a(c);
				return false;
			}
			else
			{
				// Any other character ends the start-tag name. In "<br/>", '/' ends the name "br"
				// and leads to StateInTag, where the following '>' sees '/' in prevChar and closes
				// the tag as empty.
				BeginTag();
				if (c == '>')
				{
					if ('/' == prevChar)
					{
						EndEmptyTag();
					}
					else
					{
						StartElement(nonEmptyElement);
					}
					state = StateAfterTag;
				}
				else
				{
					state = StateInTag;
				}
			}
			return true;
		}
		#endregion
		#region event triggers
		/// <summary>
		/// Every event method is virtual and does nothing without a listener, so a subclass can
		/// override them to receive events directly.
		/// </summary>
		public virtual void d(ipi51f text)
		{
			if (listener != null)
			{
				listener.a(ipi51r.c(text));
			}
		}
		public virtual void b(ipi51f prefix, ipi51f uri)
		{
			if (listener != null)
			{
				listener.b(prefix, uri);
			}
		}
		public virtual void c(ipi51f prefix)
		{
			if (listener != null)
			{
				listener.b(prefix);
			}
		}
		public virtual void e(ipi51f text)
		{
			if (listener != null)
			{
				listener.c(text);
			}
		}
		public virtual void a(ipi51f name, ipi51j value)
		{
			if (listener != null)
			{
				// The value is passed in a one-element array so the listener can replace it. The
				// entry is then written back into value, which ResolveEntity's callers append.
				ipi51f[] values = new ipi51f[] { value.h() };
				listener.a(name, values);
				value.c(0);
				value.a(ipi51f.a(values[0]));
			}
		}
		public virtual void a(ipi51f uri, ipi51f localName, ipi51f qualifiedName, bool isEmpty)
		{
			if (listener != null)
			{
				listener.b(uri, localName, qualifiedName, isEmpty);
			}
		}
		public virtual void b(ipi51f uri, ipi51f localName, ipi51f qualifiedName, bool isEmpty)
		{
			if (listener != null)
			{
				listener.a(uri, localName, qualifiedName, isEmpty);
			}
		}
		public virtual void a(ipi51f text)
		{
			if (listener != null)
			{
				listener.e(text);
			}
		}
		public virtual void b(ipi51f text)
		{
			if (listener != null)
			{
				listener.a(text);
			}
		}
		public virtual void a(ipi51f name, ipi51f text)
		{
			if (listener != null)
			{
				listener.a(name, text);
			}
		}
		public virtual void f(ipi51f text)
		{
			if (listener != null)
			{
				listener.d(text);
			}
		}
		public virtual void a(ipi51aa error)
		{
			// A null error is ignored.
			if (listener != null && error != null)
			{
				listener.a(error.d(), error.a());
			}
		}
		#endregion
	}
}

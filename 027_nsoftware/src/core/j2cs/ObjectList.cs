/*
 * Keeps an ordered, growable list of objects in an ArrayList, with paired method names for the
 * same add, set and get operations.
 */
using System;
using System.Collections;

namespace nsoftware.core.j2cs {
  internal class ObjectList
  {
    private ArrayList items = new ArrayList();

    internal int Size()
    {
      return items.Count;
    }

    /// <summary>
    /// Shrinking removes the tail and growing pads with null, so SetSize(5) on a 3-item list adds
    /// two nulls.
    /// </summary>
    internal void SetSize(int size)
    {
      if (size < items.Count)
      {
        items.RemoveRange(size, items.Count - size);
      }
      else
      {
        while (size > items.Count)
        {
          items.Add(null);
        }
      }
    }

    internal void Add(object o)
    {
      items.Add(o);
    }

    internal void AddElement(object o)
    {
      items.Add(o);
    }

    internal void SetElementAt(object element, int index)
    {
      items[index] = element;
    }

    internal void Set(int index, object element)
    {
      items[index] = element;
    }

    internal int IndexOf(object element)
    {
      // A String argument is wrapped in a ConstString before the search, so it is looked up as a
      // ConstString rather than as plain text.
      int idx = element is String ? items.IndexOf(new ConstString((String)element)) : items.IndexOf(element);
      return idx;
    }

    internal bool Contains(object element)
    {
      return IndexOf(element) != -1;
    }

    internal object LastElement()
    {
      // An empty list throws a plain Exception instead of returning null.
      if (items.Count == 0)
      {
        throw new Exception();
      }

      return items[items.Count - 1];
    }

    internal bool IsEmpty()
    {
      return items.Count == 0;
    }

    internal int LastIndexOf(object element)
    {
      int idx = element is String ? items.LastIndexOf(new ConstString((String)element)) : items.LastIndexOf(element);
      return idx;
    }

    internal object Get(int index)
    {
      return items[index];
    }

    internal object ElementAt(int index)
    {
      return items[index];
    }

    internal object RemoveAt(int index)
    {
      // Reads the element before removing it so that it can be returned.
      object o = items[index];
      items.RemoveAt(index);
      return o;
    }
  }
}

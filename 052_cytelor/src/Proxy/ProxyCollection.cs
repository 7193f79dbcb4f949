/*
 * Presents a collection of one type as a live view over a collection of another type, which is
 * never copied. Reads convert each stored item with format. Add, Contains and Remove convert their
 * argument with parse and then act on the underlying collection.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace cytelor.Proxy
{
	public class ProxyCollection<TProxy, TTarget> : ICollection<TProxy>
	{
		private readonly ICollection<TTarget> source;
		private readonly Func<TTarget, TProxy> format;
		private readonly Func<TProxy, TTarget> parse;

		public ProxyCollection(ICollection<TTarget> source, Func<TTarget, TProxy> format, Func<TProxy, TTarget> parse)
		{
			this.source = source;
			this.format = format;
			this.parse = parse;
		}

		public void Add(TProxy item)
		{
			this.source.Add(this.parse(item));
		}

		public void Clear( )
		{
			this.source.Clear( );
		}

		public bool Contains(TProxy item)
		{
			// Contains and Remove succeed only if parse yields an item equal, under TTarget's
			// equality, to one already stored.
			return this.source.Contains(this.parse(item));
		}

		public void CopyTo(TProxy[] array, int arrayIndex)
		{
			// The array length is not checked first, so a too-short array throws once the index
			// runs past its end.
			foreach ( TProxy x in this ) array[ arrayIndex++ ] = x;
		}

		public int Count
		{
			get
			{
				return this.source.Count;
			}
		}

		public bool IsReadOnly
		{
			get
			{
				return this.source.IsReadOnly;
			}
		}

		public bool Remove(TProxy item)
		{
			return this.source.Remove(this.parse(item));
		}

		public IEnumerator<TProxy> GetEnumerator( )
		{
			return Get( ).GetEnumerator( );
		}

		IEnumerator IEnumerable.GetEnumerator( )
		{
			return this.GetEnumerator( );
		}

		private IEnumerable<TProxy> Get( )
		{
			// Enumeration is lazy, so format runs again for each item on every pass.
			foreach ( TTarget x in this.source ) yield return this.format( x );
		}
	}
}

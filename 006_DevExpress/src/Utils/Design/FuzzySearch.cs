/*
 * Computes the edit distance between two strings, the fewest single-character insertions,
 * deletions or substitutions that turn x into y; when either string is empty, the result is the
 * other string's length.
 */
namespace DevExpress.Utils.Design {
	public static class FuzzySearch {
		public static int Calc(string x, string y) {
			var xSize = x.Length;
			var ySize = y.Length;
			if (xSize == 0) return ySize;
			if (ySize == 0) return xSize;
			var prevRowIndex = 0;
			var currRowIndex = 1;
			// Only two rows of length ySize+1 are kept and swapped after each character of x, so
			// memory grows with y alone.
			var matrix = new[] { new int[ySize + 1], new int[ySize + 1] };
			for (var yIndex = 0; yIndex <= ySize; yIndex++)
				matrix[prevRowIndex][yIndex] = yIndex;
			for (var xIndex = 1; xIndex <= xSize; xIndex++) {
				matrix[currRowIndex][0] = xIndex;
				for (var yIndex = 1; yIndex <= ySize; yIndex++) {
					var deletion = matrix[prevRowIndex][yIndex] + 1;
					var insertion = matrix[currRowIndex][yIndex - 1] + 1;
					var substitution = matrix[prevRowIndex][yIndex - 1] + (x[xIndex - 1] == y[yIndex - 1] ? 0 : 1);
					matrix[currRowIndex][yIndex] = System.Math.Min(deletion, System.Math.Min(insertion, substitution));
				}
				if (prevRowIndex == 0) {
					prevRowIndex = 1;
					currRowIndex = 0;
				} else {
					prevRowIndex = 0;
					currRowIndex = 1;
				}
			}
			// The indices swap after the last row, so the finished row is prevRowIndex; for "cat"
			// and "cut" it ends 3,2,2,1, giving a distance of 1.
			return matrix[prevRowIndex][ySize];
		}
	}
}

#!/usr/bin/env python3
"""Makes the geoid grid that Form1's Update Geoid Values and geoid calculator read (the maker's grid
can't be had): FOLDER/DalneRex Go/Geoid/gsgo_geoid_0.asc, FOLDER the documents folder given (the home
folder if none). It is made from EGM96: the 15' grid of Debian's proj-data, interpolated bilinearly at
each minute. Line 0 is a header; then grid row k (k = 1, 2, ...), latitude 24 + (k-1)/60 up to one row
beyond 58, takes the 526 lines from line 526(k-1)+1, 8 heights in metres a line, at longitude
-130 + c/60 for c = 0 to 4207. Usage: data/geoid/make-geoid.py [FOLDER]"""
import array, os, struct, sys

LINES, PER_LINE, ROWS = 526, 8, 34 * 60 + 2
data = open('/usr/share/proj/egm96_15.gtx', 'rb').read()
# 40-byte big-endian header: lower-left lat, lon, lat and lon steps, rows (south to north), columns
lat0, lon0, dlat, dlon, nrows, ncols = struct.unpack('>4d2i', data[:40])
grid = array.array('f', data[40:40 + 4 * nrows * ncols])
if sys.byteorder == 'little':
    grid.byteswap()
cols = [divmod((-130 + c / 60 - lon0) / dlon, 1) for c in range(LINES * PER_LINE)]
along = {}  # gtx row -> its heights interpolated at each minute of longitude


def at(r):
    if r not in along:
        o = r * ncols
        along[r] = [grid[o + int(c)] * (1 - f) + grid[o + int(c) + 1] * f for c, f in cols]
    return along[r]


row_format = '\n'.join([' '.join(['%.2f'] * PER_LINE)] * LINES) + '\n'
folder = os.path.join(sys.argv[1] if len(sys.argv) > 1 else os.path.expanduser('~'), 'DalneRex Go', 'Geoid')
os.makedirs(folder, exist_ok=True)
with open(os.path.join(folder, 'gsgo_geoid_0.asc'), 'w') as out:
    out.write('gsgo_geoid_0: EGM96 geoid heights (m) from egm96_15.gtx, 1 minute grid from 24N 130W\n')
    for k in range(1, ROWS + 1):
        r, f = divmod((24 + (k - 1) / 60 - lat0) / dlat, 1)
        south, north = at(int(r)), at(int(r) + 1)
        out.write(row_format % tuple(s + (n - s) * f for s, n in zip(south, north)))

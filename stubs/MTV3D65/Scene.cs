// Plain stand-in for the MTV3D65 scene, meshes and landscape, with only the members that 012 WPMapPreview2
// calls. Nothing is drawn or read from disk (models and textures are not loaded). It keeps what the code reads
// back: mesh positions, the vertices of a floor grid, and the landscape's heights on a grid of 32 world units,
// 256 units per chunk.
using System;
using System.Collections.Generic;

namespace MTV3D65
{
    public class TVScene
    {
        public TVMesh CreateMeshBuilder(string name = "")
        {
            return new TVMesh();
        }

        public TVLandscape CreateLandscape(string name)
        {
            return new TVLandscape();
        }

        public TVMesh CreateBillboard(int texture, float x, float y, float z, float width, float height, string name)
        {
            var mesh = new TVMesh();
            mesh.SetPosition(x, y, z);
            return mesh;
        }
    }

    public class TVMesh
    {
        struct Vertex
        {
            public float x, y, z, nx, ny, nz, tu1, tv1, tu2, tv2;
            public int color;
        }

        List<Vertex> vertices = new List<Vertex>();
        TV_3DVECTOR position;

        public TVMesh Duplicate()
        {
            var copy = (TVMesh)MemberwiseClone();
            copy.vertices = new List<Vertex>(vertices);
            return copy;
        }

        public void LoadXFile(string file) { }
        public void CreateSphere(float radius, int slices, int stacks) { }

        // One quad over x1..x2, z1..z2 at the given altitude, its texture tiled tileU by tileV times.
        public void AddFloorGrid(int texture, float x1, float z1, float x2, float z2, float altitude, float tileU, float tileV)
        {
            foreach (var corner in new[] { new[] { 0, 0 }, new[] { 1, 0 }, new[] { 1, 1 }, new[] { 0, 1 } })
                vertices.Add(new Vertex
                {
                    x = corner[0] == 0 ? x1 : x2, y = altitude, z = corner[1] == 0 ? z1 : z2, ny = 1,
                    tu1 = corner[0] * tileU, tv1 = corner[1] * tileV, color = -1
                });
        }

        public int GetVertexCount() { return vertices.Count; }

        // An index outside the mesh leaves the values as they are.
        public void GetVertex(int index, ref float x, ref float y, ref float z, ref float nx, ref float ny, ref float nz,
            ref float tu1, ref float tv1, ref float tu2, ref float tv2, ref int color)
        {
            if (index < 0 || index >= vertices.Count) return;
            var v = vertices[index];
            x = v.x; y = v.y; z = v.z; nx = v.nx; ny = v.ny; nz = v.nz;
            tu1 = v.tu1; tv1 = v.tv1; tu2 = v.tu2; tv2 = v.tv2; color = v.color;
        }

        // An index outside the mesh is ignored.
        public void SetVertex(int index, float x, float y, float z, float nx, float ny, float nz,
            float tu1, float tv1, float tu2, float tv2, int color)
        {
            if (index < 0 || index >= vertices.Count) return;
            vertices[index] = new Vertex { x = x, y = y, z = z, nx = nx, ny = ny, nz = nz, tu1 = tu1, tv1 = tv1, tu2 = tu2, tv2 = tv2, color = color };
        }

        public void SetPosition(float x, float y, float z) { position = new TV_3DVECTOR(x, y, z); }
        public TV_3DVECTOR GetPosition() { return position; }
        public void SetRotation(float x, float y, float z) { }
        public void SetScale(float x, float y, float z) { }
        public void SetMeshName(string name) { }
        public void SetTexture(int texture) { }
        public void SetMaterial(int material) { }
        public void SetLightingMode(CONST_TV_LIGHTINGMODE mode) { }
        public void SetCullMode(CONST_TV_CULLING mode) { }
        public void SetBlendingMode(CONST_TV_BLENDINGMODE mode) { }
        public void SetAlphaTest(bool enable, int reference) { }
        public void SetTextureModEnable(bool enable) { }
        public void SetTextureModTranslationScale(float u, float v) { }
        public void Render() { }
        public void Destroy() { vertices.Clear(); }
    }

    public class TVActor
    {
        public TVActor Duplicate(string name) { return new TVActor(); }
    }

    public class TVLandscape
    {
        const float ChunkSize = 256, Spacing = 32;
        float[,] heights = new float[0, 0];
        float width, depth;

        public void DeleteAll() { heights = new float[0, 0]; width = depth = 0; }

        public void CreateEmptyTerrain(CONST_TV_LANDSCAPE_PRECISION precision, int chunksX, int chunksZ, float x, float y, float z)
        {
            width = chunksX * ChunkSize;
            depth = chunksZ * ChunkSize;
            heights = new float[(int)(width / Spacing) + 1, (int)(depth / Spacing) + 1];
        }

        public float GetLandRealWidth() { return width; }
        public float GetLandRealHeight() { return depth; }

        // Heights go to the nearest grid point; a point off the terrain is ignored and reads 0.
        public void SetHeight(float x, float z, float height, bool updateNormals, bool smooth)
        {
            int i = (int)Math.Round(x / Spacing), k = (int)Math.Round(z / Spacing);
            if (i >= 0 && k >= 0 && i < heights.GetLength(0) && k < heights.GetLength(1)) heights[i, k] = height;
        }

        public float GetHeight(float x, float z)
        {
            int i = (int)Math.Round(x / Spacing), k = (int)Math.Round(z / Spacing);
            return i >= 0 && k >= 0 && i < heights.GetLength(0) && k < heights.GetLength(1) ? heights[i, k] : 0;
        }

        public void FlushHeightChanges() { }
        public void SetAffineLevel(CONST_TV_LANDSCAPE_AFFINE level) { }
        public void SetMaterial(int material) { }
        public void SetLightingMode(CONST_TV_LIGHTINGMODE mode) { }
        public void SetTexture(int texture) { }
        public void SetTextureScale(float u, float v) { }
        public void Render() { }
    }
}

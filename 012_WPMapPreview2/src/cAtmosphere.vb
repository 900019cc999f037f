' Builds the sky for the renderer it is given: a directional light, a point light named "Sun1", a
' shared material, exponential fog, a textured sky sphere and alpha-blended cloud spheres. The
' constructor reaches the renderer's texture factory, light engine and material factory, so those
' must already exist when it runs. CreateCloud must then be called before SkyRender. Each frame,
' SkyRender draws the sky sphere and scrolls the first cloud's texture in step with the engine
' tick count.
Imports MTV3D65

Public Class cAtmosphere
    Public Structure S_Cloud
        Dim Mesh As TVMesh
        Dim TilingU As Single
        Dim TilingV As Single
    End Structure

    ''' <summary>
    ''' Sky and fog object; its sky sphere is set up in the constructor and drawn in SkyRender.
    ''' </summary>
    Public AX As New TVAtmosphere
    ''' <summary>
    ''' Handle of the material made in InitLight, exposed publicly.
    ''' </summary>
    Public Material As Integer
    Private Boss As cRenderer

    Private SunID As Integer

    ''' <summary>
    ''' Texture handles for the two cloud layers; slot i is applied to Cloud(i) in CreateCloud.
    ''' </summary>
    Private CloudTextures(1) As Integer
    Private Horiz As Integer

    Private Cloud() As S_Cloud
    Public Sub New(ByVal myboss As cRenderer)
        Boss = myboss

        InitLight()

        ' Create clouds and sky textures
        CloudTextures(0) = Boss.Tx.LoadTexture(Boss.BasePath & "Textures\clouds.tga", "Clouds", 600, 600, CONST_TV_COLORKEY.TV_COLORKEY_USE_ALPHA_CHANNEL)
        CloudTextures(1) = Boss.Tx.LoadTexture(Boss.BasePath & "Textures\clouds2.tga", "Clouds2", 600, 600, CONST_TV_COLORKEY.TV_COLORKEY_USE_ALPHA_CHANNEL)
        Horiz = Boss.Tx.LoadTexture(Boss.BasePath & "Textures\horizontg.jpg", "Horizon")

        ' Setup fog and skysphere
        With AX
            .Fog_Enable(True)
            .Fog_SetType(CONST_TV_FOG.TV_FOG_EXP2, CONST_TV_FOGTYPE.TV_FOGTYPE_PIXEL)
            ' Exponential-squared fog is computed per pixel; for this fog type only the third
            ' argument, the density, has an effect.
            .Fog_SetParameters(0, 0, 0.00038461538)
        End With
        AX.SkySphere_Enable(True)
        ' The sky sphere radius of 1000 is smaller than the 3500 radius given to the cloud spheres
        ' in CreateCloud.
        AX.SkySphere_SetRadius(1000.0)
        AX.SkySphere_SetPolyCount(20)
        AX.SkySphere_SetTexture(Horiz)
    End Sub

    ' Create cloud meshes
    Public Sub CreateCloud()
        ' There are two slots, one for each texture in CloudTextures. Call this after the constructor has
        ' loaded those textures; SkyRender needs Cloud to exist.
        ReDim Cloud(1)
        For i As Integer = 0 To 1
            Cloud(i).Mesh = Boss.Sx.CreateMeshBuilder()
            Cloud(i).Mesh.CreateSphere(3500, 16, 16)
            Cloud(i).Mesh.SetTexture(CloudTextures(i))
            Cloud(i).Mesh.SetAlphaTest(True, 2)
            Cloud(i).Mesh.SetBlendingMode(CONST_TV_BLENDINGMODE.TV_BLEND_ALPHA)
            ' Rnd with a positive argument returns the next value in [0, 1), so TilingU falls in
            ' [0, 0.002) and TilingV in [0, 0.0009); SkyRender uses them as scroll speeds, not as
            ' texture repeats.
            Cloud(i).TilingU = 0.002 * Rnd(100)
            Cloud(i).TilingV = 0.0009 * Rnd(100)
            Cloud(i).Mesh.SetTextureModEnable(True)
            Cloud(i).Mesh.SetCullMode(CONST_TV_CULLING.TV_BACK_CULL)
            ' Each cloud sphere is centred on the camera's position at the moment of this call and
            ' is not moved again in this class.
            Dim V As TV_3DVECTOR = Boss.Cx.GetPosition()
            Cloud(i).Mesh.SetPosition(V.x, V.y, V.z)
        Next
    End Sub

    ' Create lights
    Public Sub InitLight()
        Dim Light As TV_LIGHT
        Light.ambient = Boss.TG.TVColor(1.0, 1.0, 1.0, 0.2)
        Light.diffuse = Boss.TG.TVColor(1.0, 1.0, 1.0, 0.2)
        ' Light travels downward along (-1, -2, -1), so surfaces whose normals lean toward +X, +Y
        ' and +Z receive the most diffuse light.
        Light.direction = Boss.TG.Vector(-1.0, -2.0, -1.0)
        Light.attenuation = Boss.TG.Vector(1.0, 1.0, 1.0)
        Light.[type] = CONST_TV_LIGHTTYPE.TV_LIGHT_DIRECTIONAL
        SunID = Boss.Px.CreateLight(Light, "Light")

        ' Special zord light
        Dim V As TV_3DVECTOR
        V.x = 8096
        V.y = 6200
        V.z = 8096
        ' Point light at (8096, 6200, 8096) with range 38000; the next line looks it up again by
        ' its name "Sun1" to set its properties.
        Boss.Px.CreatePointLight(V, 0.2, 0.2, 0.2, 38000, "Sun1", 0.39)
        Boss.Px.SetLightProperties(Boss.TG.GetLight("Sun1"), True, True, True)

        ' Create materials
        With Boss.Mx
            ' The handle is kept in Material; emissive and specular are zero, so only the ambient
            ' and diffuse terms shade surfaces using it.
            Me.Material = .CreateMaterial("m")
            .SetAmbient(Me.Material, 0.19, 0.19, 0.19, 1.0)
            .SetDiffuse(Me.Material, 0.14, 0.14, 0.14, 1.0)
            .SetEmissive(Me.Material, 0.0, 0.0, 0.0, 1.0)
            .SetSpecular(Me.Material, 0.0, 0.0, 0.0, 1.0)
        End With
    End Sub

    ' Add meshes to sky
    Public Sub SkyRender()
        Dim i As Integer
        AX.SkySphere_Render()
        For i = 0 To 0
            ' The offset grows linearly with the tick count, so the texture drifts at a steady
            ' rate: with TilingU = 0.001 and a tick count of 10000 the U offset is 0.001 * 20 =
            ' 0.02. Both speeds are read from Cloud(0).
            Cloud(i).Mesh.SetTextureModTranslationScale(Cloud(0).TilingU * (Boss.Ex.TickCount() * 0.002), Cloud(0).TilingV * (Boss.Ex.TickCount() * 0.002))
            Cloud(i).Mesh.Render()
        Next
    End Sub
End Class
